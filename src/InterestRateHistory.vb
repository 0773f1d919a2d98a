' Defines a dated record of buy and sell interest per product and interest group. It has the same
' key fields as InterestRate plus a SystemDate.
Imports FXClientUDLL.QuabeTec
Imports SF

Public Class InterestRateHistory
    Inherits ISTable
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(LW.InterestRateHistory(LW.L), a)
        ' Both links here pass False as the third argument, whereas InterestRate passes True for
        ' its interest group link.
        CTC(Me).AddForeignTable(ForeignInterestGroup, New ISField() {InterestGroupName}, False, False)
        CTC(Me).AddForeignTable(ForeignProduct, New ISField() {ProductName}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Public ProductName As New ISString(LW.ProductName(LW.L), Me, "", False, True, True, True)
    Public InterestGroupName As New ISString(LW.InterestGroupName(LW.L), Me, "", False, True, True, True)
    Public SystemDate As New ISDateTime(LW.SystemDate(LW.L), Me, False, "0", False, True)
    Public SellInterest As New ISNumber(LW.SellInterest(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public BuyInterest As New ISNumber(LW.BuyInterest(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public ForeignInterestGroup As New InterestGroup
    Public ForeignProduct As New Product
    Private cc As ISConnection
    Private ii As Integer = 1
End Class
