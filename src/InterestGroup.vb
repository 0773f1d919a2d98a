' Defines the table of interest group names that InterestRate and InterestRateHistory link to.
Imports FXClientUDLL.QuabeTec
Imports SF

Public Class InterestGroup
    Inherits ISTable
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(LW.InterestGroup(LW.L), a)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Public InterestGroupName As New ISString(LW.InterestGroupName(LW.L), Me, "", False, True, True, True)
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        ' When DeliverVersion is false, three sample names are inserted. InterestRate's sample
        ' rows use two of them, "GoodInterest" and "HeavyInterest", as their group link.
        If Not DeliverVersion Then
            InterestGroupName.InputString = "GoodInterest"
            c.InsertRecord(Me).ListError()
            InterestGroupName.InputString = "HeavyInterest"
            c.InsertRecord(Me).ListError()
            InterestGroupName.InputString = "Normal"
            c.InsertRecord(Me).ListError()
        End If
    End Sub
End Class
