' Defines a table of prices per product name at a SystemDate. Unlike the other history tables, its
' constructor adds no foreign table links, so ProductName is not tied to the Product table here.
Imports FXClientUDLL.QuabeTec
Imports SF

Public Class PriceHistory
    Inherits ISTable
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(LW.PriceHistory(LW.L), a)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Public ProductName As New ISString(LW.ProductName(LW.L), Me, "", False, True, True, True)
    Public Price As New ISNumber(LW.Price(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public SystemDate As New ISDateTime(LW.SystemDate(LW.L), Me, False, "0", False, True)
    Private cc As ISConnection
    Private ii As Integer = 1
End Class
