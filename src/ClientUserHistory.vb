' Describes a table of per-user account figures stamped with a SystemDate: prior balance, net
' adjustment, profit and loss, floating profit and loss, interest, margin required, deposits in
' and out, day and night commissions, and an agent. Each row links to a ClientUser record through
' User_id.
Imports FXClientUDLL.QuabeTec
Imports SF

Public Class ClientUserHistory
    Inherits ISTable
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(LW.ClientUserHistory(LW.L), a)
        ' VB runs the field initializers below after MyBase.New and before this line, so User_id
        ' and ForeignClientUser already exist here even though they are declared after the
        ' constructor. The constructors in these files that add links always add them before
        ' calling GiveFieldNameAndAlias, ActivateTables and ActivateFields, in that order.
        CTC(Me).AddForeignTable(ForeignClientUser, New ISField() {User_id}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Public User_id As New ISString(LW.User_id(LW.L), Me, "", False, True, True, True)
    Public SystemDate As New ISDateTime(LW.SystemDate(LW.L), Me, False, "0", False, True)
    Public PreBalance As New ISNumber(LW.PreBalance(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public NetAdjust As New ISNumber(LW.NetAdjust(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public PandL As New ISNumber(LW.PandL(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public FloatingPandL As New ISNumber(LW.FloatingPandL(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public Interest As New ISNumber(LW.Interest(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public MarginRequired As New ISNumber(LW.MarginRequired(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public Agent As New ISString(LW.Agent(LW.L), Me, "", False, False, True, True)
    Public InDeposit As New ISNumber(LW.InDeposit(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public OutDeposit As New ISNumber(LW.OutDeposit(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public DayCommissionValue As New ISNumber(LW.DayCommissionValue(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public NightCommissionValue As New ISNumber(LW.NightCommissionValue(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public ForeignClientUser As New ClientUser
End Class
