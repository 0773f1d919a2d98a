' Defines the table of group names that GroupSetting links to through its GroupName field.
Imports FXClientUDLL.QuabeTec
Imports SF

Public Class Group_
    Inherits ISTable
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(LW.Group(LW.L), a)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Public GroupName As ISString = New ISString(LW.GroupName(LW.L), Me, "", False, True, True, True)
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        ' Only when DeliverVersion is false, four sample groups are inserted by resetting the
        ' single GroupName field and inserting again. ListError is called on the result of each
        ' insert.
        If Not DeliverVersion Then
            GroupName.InputString = "VIPGroup"
            c.InsertRecord(Me).ListError()
            GroupName.InputString = "NormalGroup"
            c.InsertRecord(Me).ListError()
            GroupName.InputString = "SpecialGroup"
            c.InsertRecord(Me).ListError()
            GroupName.InputString = "5"
            c.InsertRecord(Me).ListError()
        End If
    End Sub

End Class
