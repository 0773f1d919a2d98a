' Defines a dated snapshot for each transaction of unsettled lots, interest, floating profit and
' loss and a price. Each row is linked to a Transaction_ record through TransactionNumber.
Imports FXClientUDLL.QuabeTec
Imports SF

Public Class TransactionNonSettledHistory
    Inherits ISTable
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(LW.TransactionNonSettledHistory(LW.L), a)
        CTC(Me).AddForeignTable(ForeignTransaction, New ISField() {TransactionNumber}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Public TransactionNumber As New ISNumber(LW.TransactionNumber(LW.L), Me, NumberType.LongNumber, False, "0", False, True, False, False)
    Public SystemDate As New ISDateTime(LW.SystemDate(LW.L), Me, False, "0", False, True)
    Public NonSettledLots As New ISNumber(LW.NonSettledLots(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public Interest As New ISNumber(LW.Interest(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public FloatPandL As New ISNumber(LW.FloatingPandL(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    ''' <summary>
    ''' The field is named Price but takes its name from LW.EndPrice(LW.L), and FloatPandL above
    ''' uses LW.FloatingPandL(LW.L).
    ''' </summary>
    Public Price As New ISNumber(LW.EndPrice(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    ''' <summary>
    ''' These are plain Integer fields, not IS fields constructed with Me, so they hold whole
    ''' numbers only and start at 0.
    ''' </summary>
    Public product As Integer
    Public BuyQty As Integer
    Public BuyAmount As Integer
    Public SellQty As Integer
    Public SellAmount As Integer
    Public SystemDate1 As Integer
    Public PreFT As Integer
    Public SettledPL As Integer
    Public TodayPL As Integer
    Public ForeignTransaction As New Transaction_
End Class
