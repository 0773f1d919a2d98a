''' <summary>
''' Holds one account's money figures as decimals and derives totals from them. AddBehind merges two
''' records into a new one. Deposit, CommissionValue, Balance, ValidMargin and Equity each compute a
''' result on demand from the current fields. The IsHistorical flag decides whether Interest counts
''' in Balance and ValidMargin, and Equity inherits that choice through Balance.
''' </summary>
Public Class AccountStatusRecord
    Public Prebalance As Decimal = 0
    Public InDeposit As Decimal = 0
    Public OutDeposit As Decimal = 0
    Public NetAdjust As Decimal = 0
    Public MarginRequired As Decimal = 0
    Private myInterest As Decimal = 0
    Public Floating As Decimal = 0
    Public PandL As Decimal = 0
    Public DayCommissionValue As Decimal = 0
    Public NightCommissionValue As Decimal = 0
    Public LastFloating As Decimal = 0
    Private NowOrPass As Boolean
    Public Sub New(ByVal NowOrPass As Boolean)
        Me.NowOrPass = NowOrPass
    End Sub

    Public Property Interest() As Decimal
        Set(ByVal value As Decimal)
            myInterest = value
            If NowOrPass Then
            End If
        End Set
        Get
            Return myInterest
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh record without changing either input. Flow figures are summed, but Prebalance
    ''' and LastFloating come from Me and Floating from a. For example, Me.InDeposit 100 plus
    ''' a.InDeposit 50 gives 150.
    ''' </summary>
    Public Function AddBehind(ByVal a As AccountStatusRecord) As AccountStatusRecord
        Dim A2 = New AccountStatusRecord(False)
        A2.Prebalance = Prebalance
        A2.InDeposit = a.InDeposit + Me.InDeposit
        A2.OutDeposit = a.OutDeposit + Me.OutDeposit
        A2.NetAdjust = a.NetAdjust + Me.NetAdjust
        A2.MarginRequired = a.MarginRequired + Me.MarginRequired
        A2.Interest = a.Interest + Me.Interest
        A2.Floating = a.Floating
        A2.PandL = a.PandL + Me.PandL
        A2.DayCommissionValue = a.DayCommissionValue + Me.DayCommissionValue
        A2.NightCommissionValue = a.NightCommissionValue + Me.NightCommissionValue
        A2.LastFloating = Me.LastFloating
        Return A2
    End Function
    Public Function Deposit() As Decimal
        Return InDeposit - OutDeposit
    End Function
    Public Function CommissionValue() As Decimal
        Return DayCommissionValue + NightCommissionValue
    End Function
    ''' <summary>
    ''' Opening balance plus profit and net deposits, less adjustments and both commissions. With
    ''' Prebalance 1000, PandL 200, InDeposit 100, OutDeposit 50, commissions 10 and 5, and Interest
    ''' 3, the result is 1235, or 1238 when IsHistorical is True.
    ''' </summary>
    Public Function Balance(ByVal IsHistorical As Boolean) As Decimal
        Dim a As Decimal
        If IsHistorical Then
            a = Prebalance + PandL + InDeposit - OutDeposit - NetAdjust - DayCommissionValue - NightCommissionValue + Interest
        Else
            a = Prebalance + PandL + InDeposit - OutDeposit - NetAdjust - DayCommissionValue - NightCommissionValue
        End If
        Return a
    End Function
    ''' <summary>
    ''' This equals Balance(IsHistorical) less MarginRequired plus Floating, written out in full.
    ''' Any change to Balance must be repeated here.
    ''' </summary>
    Public Function ValidMargin(ByVal IsHistorical As Boolean) As Decimal
        Dim a As Decimal
        If IsHistorical Then
            a = Prebalance + PandL + InDeposit - OutDeposit - NetAdjust - DayCommissionValue - NightCommissionValue - MarginRequired + Floating + Interest
        Else
            a = Prebalance + PandL + InDeposit - OutDeposit - NetAdjust - DayCommissionValue - NightCommissionValue - MarginRequired + Floating
        End If
        Return a
    End Function
    Public Function Equity(ByVal IsHistorical As Boolean) As Decimal
        Return Balance(IsHistorical) + Floating
    End Function
End Class
