' Defines the staff table, which has an id, a password and a role name joined to Role, along with
' sample rows. It also defines a special-event log table holding user, role, timestamp, content,
' IP and port. The staff sample routine inserts nine rows with alternating roles in a
' non-delivered build, and a single manager row otherwise.
Imports FXClientUDLL.QuabeTec

Public Class Staff
    Inherits ISTable

    Public Staff_id As ISString
    Public Password As ISString
    Public RoleName As ISString

    Public ForeignRole As Role

    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.new(SF.LW.Staff(SF.LW.L), a)
        ' The id field takes the User_id caption rather than one specific to staff.
        Staff_id = New ISString(SF.LW.User_id(SF.LW.L), Me, "", False, True, True, True)
        Password = New ISString(SF.LW.Password(SF.LW.L), Me, "", False, False, True, True)
        ' Unlike its siblings, the caption is a literal string instead of an SF.LW lookup, and
        ' this field is the join key to Role.
        RoleName = New ISString("RoleName", Me, "", True, False, True, True)
        Me.ForeignRole = New Role(Nothing)
        CTC(Me).AddForeignTable(Me.ForeignRole, New ISField() {RoleName}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        If BeforeSC.DeliverVersion = False Then
            Dim n As Integer = 1
            Do
                Staff_id.InputString = "Staff" & Trim(n.ToString)
                Password.InputString = "Staff" & Trim(n.ToString) & "p"
                ' The test checks whether n is even. For n = 4, Floor(2) equals 4/2, giving
                ' NormalStaff; for n = 3, Floor(1.5) = 1 differs from 1.5, giving Manager. So
                ' Staff1, 3, 5, 7 and 9 are managers.
                If Math.Floor(n / 2) = n / 2 Then
                    RoleName.InputString = "NormalStaff"
                Else
                    RoleName.InputString = "Manager"
                End If
                c.InsertRecord(Me).ListError()
                n = n + 1
            Loop Until n > 9
        Else
            ' A delivered build gets a single staff row, Staff1, as a Manager, whose password comes
            ' from the setting FX_MANAGER_PASSWORD (Staff1p when it is not set).
            Staff_id.InputString = "Staff1"
            Password.InputString = If(Environment.GetEnvironmentVariable("FX_MANAGER_PASSWORD"), "Staff1p")
            RoleName.InputString = "Manager"
            c.InsertRecord(Me).ListError()
        End If
    End Sub
End Class

''' <summary>
''' No foreign tables are added, so user and role are kept as plain text on each log row instead of
''' being joined to Staff or Role.
''' </summary>
Public Class SpecialEventLog
    Inherits ISTable
    Public User_id As ISString
    Public Role As ISString
    Public Date_ As ISDateTime
    Public Content As ISString
    Public IP As ISString
    Public Port As ISString

    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.new(SF.LW.SpecialEventLog(SF.LW.L), a)
        User_id = New ISString(SF.LW.User_id(SF.LW.L), Me, "", False, False, True, True)
        Me.Role = New ISString(SF.LW.Role(SF.LW.L), Me, "", False, False, True, True)
        ' Date_ is the only field here that is not a string, and port is stored as text rather
        ' than as a number.
        Me.Date_ = New ISDateTime(SF.LW.Date_(SF.LW.L), Me, True, "0", False, False)
        Me.Content = New ISString(SF.LW.Content(SF.LW.L), Me, "", False, False, True, True)
        Me.IP = New ISString(SF.LW.IP(SF.LW.L), Me, "", False, False, True, True)
        Me.Port = New ISString(SF.LW.Port(SF.LW.L), Me, "", False, False, True, True)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class
