' Defines buy and sell interest per product and interest group, linked to the InterestGroup and
' Product tables. SampleRecord stores its connection in cc and then calls Add once per currency
' pair. Add forwards to Add2, which writes two rows for each pair.
Imports FXClientUDLL.QuabeTec
Imports SF

Public Class InterestRate
    Inherits ISTable
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(LW.InterestRate(LW.L), a)
        CTC(Me).AddForeignTable(ForeignInterestGroup, New ISField() {InterestGroupName}, True, False)
        CTC(Me).AddForeignTable(ForeignProduct, New ISField() {ProductName}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Public ProductName As New ISString(LW.ProductName(LW.L), Me, "", False, True, True, True)
    Public InterestGroupName As New ISString(LW.InterestGroupName(LW.L), Me, "", False, True, True, True)
    Public BuyInterest As New ISNumber(LW.BuyInterest(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public SellInterest As New ISNumber(LW.SellInterest(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public ForeignInterestGroup As New InterestGroup
    Public ForeignProduct As New Product
    ''' <summary>
    ''' Only SampleRecord sets this field, and Add and Add2 read it. If they are called before
    ''' SampleRecord has run, cc is Nothing and the insert throws NullReferenceException.
    ''' </summary>
    Private cc As ISConnection
    Private ii As Integer = 1
    Public Sub Add(ByVal N As String, ByVal bi As Decimal, ByVal si As Decimal)
        Add2(N, bi, si, CDate("2007-1-1"))
    End Sub
    ''' <summary>
    ''' Field values stay set between the two inserts, so ProductName carries over and only the
    ''' rates and the group change. For N = "EURUSD", bi = -2.75 and si = -0.25, the first row is
    ''' GoodInterest with buy -2.75 and sell -0.25, and the second is HeavyInterest with buy -1.75
    ''' and sell 0.75.
    ''' </summary>
    Public Sub Add2(ByVal N As String, ByVal bi As Decimal, ByVal si As Decimal, ByVal d As Date)
        ProductName.InputString = N
        SellInterest.InputString = CStr(si)
        BuyInterest.InputString = CStr(bi)
        ii += 1
        InterestGroupName.InputString = "GoodInterest"
        cc.InsertRecord(Me).ListError()
        SellInterest.InputString = CStr(si + 1)
        BuyInterest.InputString = CStr(bi + 1)
        InterestGroupName.InputString = "HeavyInterest"
        cc.InsertRecord(Me).ListError()
    End Sub
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        If Not DeliverVersion Then
            cc = c
            Add("EURUSD", -2.75D, -0.25D)
            Add("USDJPY", 3D, 6D)
            Add("GBPUSD", -1.5D, -1.5D)
            Add("USDCHF", 1.25D, -4.25D)
            Add("AUDUSD", -0.75D, -2.25D)
            Add("AUDJPY", 3.5D, -6.5D)
            Add("EURCHF", 0.25D, -3.25D)
            Add("EURJPY", 1.75D, -4.75D)
            Add("GBPJPY", 3D, -6D)
            Add("USDCAD", -0.75D, -2.25D)
            Add("EURGBP", 2.75D, -0.25D)
            Add("NZDUSD", 1D, -4D)
            Add("LLGUSD", -6.5D, 3.5D)
            Add("LLSUSD", -6D, 3D)
        End If
    End Sub
End Class
