' Defines the database tables for products, product groups, product availability groups and their
' pairings, product positions and the quote log, plus an enum field type that maps each enum value
' to a set of display words. Each table class declares its fields with itself as owner, and its
' constructor hands a table name and an optional ISystem to ISTable, registers any foreign tables
' by field, then runs the alias and activation calls in that order. Where SampleRecord is
' overridden, it inserts demo rows only when BeforeSC.DeliverVersion is False. The demo rows
' depend on one another by name: each Product row names a ProductGroup ("Forex" or "Future"), and
' each ProductAvaliableGroupSetting row pairs a Product name with a ProductAvaliableGroup name.
' ISEnumStringWithLW matches a value against PriStrings by position and returns the word array
' stored at the same index.
Imports FXClientUDLL.QuabeTec
Public Class Product
    Inherits ISTable
    Public ProductName As ISString = New ISString(SF.LW.ProductName(SF.LW.L), Me, "", False, True, True, True)
    Public NameFromPriceServer As ISString = New ISString(SF.LW.NameFromPriceServer(SF.LW.L), Me, "", False, False, True, True)
    Public NickNameToClient As ISString = New ISString(SF.LW.NickNameToClient(SF.LW.L), Me, "", False, False, True, True)
    Public NickNameToDealer As ISString = New ISString(SF.LW.NickNameToDealer(SF.LW.L), Me, "", False, False, True, True)
    Public LastDealPrice As ISNumber = New ISNumber(SF.LW.LastDealPrice(SF.LW.L), Me, NumberType.DecimalNumber, True)
    Public MarkUp As ISNumber = New ISNumber(SF.LW.MarkUp(SF.LW.L), Me, NumberType.IntegerNumber, True)
    Public Isdirect As ISBoolean = New ISBoolean(SF.LW.Isdirect(SF.LW.L), Me, "")
    Public CrossProduct As ISString = New ISString(SF.LW.Crossdirect(SF.LW.L), Me, "", False, False, True, True)
    Public Digit As ISNumber = New ISNumber(SF.LW.Digit(SF.LW.L), Me, NumberType.IntegerNumber, True)
    Public ContractSize As ISNumber = New ISNumber(SF.LW.ContractSize(SF.LW.L), Me, NumberType.LongNumber, True)
    ''' <summary>
    ''' Unlike the other fields, Seq takes the fixed caption "seq", and it is filled only from
    ''' NextSeq in a.
    ''' </summary>
    Public Seq As ISNumber = New ISNumber("seq", Me, NumberType.IntegerNumber, False)
    Public LastDatePrice As ISNumber = New ISNumber(SF.LW.LastDatePrice(SF.LW.L), Me, NumberType.DecimalNumber, True)
    Public CalculatePrice As ISNumber = New ISNumber(SF.LW.CalculatePrice(SF.LW.L), Me, NumberType.DecimalNumber, True)
    Public AllowDeal As ISBoolean = New ISBoolean(SF.LW.AllowDeal(SF.LW.L), Me, "true")
    Public DayHighPrice As ISNumber = New ISNumber(SF.LW.DayHighPrice(SF.LW.L), Me, NumberType.DecimalNumber, True)
    Public DayLowPrice As ISNumber = New ISNumber(SF.LW.DayLowPrice(SF.LW.L), Me, NumberType.DecimalNumber, True)
    Public IsUpdateDayHighLow As ISBoolean = New ISBoolean(SF.LW.IsUpdateDayHighLow(SF.LW.L), Me, "")
    Public HighMarkUp As ISNumber = New ISNumber(SF.LW.HighMarkUp(SF.LW.L), Me, NumberType.IntegerNumber, True, "2")
    Public LowMarkUp As ISNumber = New ISNumber(SF.LW.LowMarkUp(SF.LW.L), Me, NumberType.IntegerNumber, True, "-3")
    Public HighSpread As ISNumber = New ISNumber(SF.LW.HighSpread(SF.LW.L), Me, NumberType.IntegerNumber, True, "0")
    Public LowSpread As ISNumber = New ISNumber(SF.LW.LowSpread(SF.LW.L), Me, NumberType.IntegerNumber, True, "0")
    Public AutoAcceptDealLots As ISNumber = New ISNumber(SF.LW.AutoAcceptDealLots(SF.LW.L), Me, NumberType.DecimalNumber, False, "2")
    Public PricePointAcceptRange As ISNumber = New ISNumber(SF.LW.PricePointAcceptRange(SF.LW.L), Me, NumberType.IntegerNumber, False, "2000")
    Public SecondDigit As ISNumber = New ISNumber(SF.LW.SecondDigit(SF.LW.L), Me, NumberType.IntegerNumber, False, "0")
    Public NickNameToClientWithLanguage As ISString = New ISString(SF.LW.NickNameToClientWithLanguage(SF.LW.L), Me, "", False, False, True, True)
    Public ProductDescription As ISString = New ISString(SF.LW.ProductDescription(SF.LW.L), Me, "", False, False, True, True)
    Public ProductGroup As ISString = New ISString(SF.LW.ProductGroup(SF.LW.L), Me, "", False, False, True, True)
    Public DefaultProduct As ISBoolean = New ISBoolean(SF.LW.DefaultProduct(SF.LW.L), Me, "")
    Public AllowPositionLock As ISBoolean = New ISBoolean(SF.LW.AllowPositionLock(SF.LW.L), Me, "true")
    Public AllowLimitOrder As ISBoolean = New ISBoolean(SF.LW.AllowLimitOrder(SF.LW.L), Me, "true")
    Public AllowAdvancedLimitOrder As ISBoolean = New ISBoolean(SF.LW.AllowAdvancedLimitOrder(SF.LW.L), Me, "true")
    Public AllowOneDayLimitOrder As ISBoolean = New ISBoolean(SF.LW.AllowOneDayLimitOrder(SF.LW.L), Me, "true")
    Public AllowOneWeekLimitOrder As ISBoolean = New ISBoolean(SF.LW.AllowOneWeekLimitOrder(SF.LW.L), Me, "true")
    Public DealAcceptRange As ISNumber = New ISNumber(SF.LW.DealAcceptRange(SF.LW.L), Me, NumberType.IntegerNumber, False, "5")
    Public BackOfficeAllowDeal As ISBoolean = New ISBoolean(SF.LW.BackOfficeAllowDeal(SF.LW.L), Me, "true")
    Public LimitOrderMinAcceptRange As ISNumber = New ISNumber(SF.LW.LimitOrderMinAcceptRange(SF.LW.L), Me, NumberType.IntegerNumber, False, "20")
    Public StopLimitAcceptRange As ISNumber = New ISNumber(SF.LW.StopLimitAcceptRange(SF.LW.L), Me, NumberType.IntegerNumber, False, "30")
    ''' <summary>
    ''' The constructor links this instance to the ProductGroup field.
    ''' </summary>
    Public ForeignProductGroup As New ProductGroup
    ''' <summary>
    ''' Set only by SampleRecord, so a has no connection until SampleRecord has run.
    ''' </summary>
    Private cc As ISConnection
    ''' <summary>
    ''' Numbers the rows inserted through a on this instance, starting at 1.
    ''' </summary>
    Private NextSeq As Integer = 1
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(SF.LW.Product(SF.LW.L), a)
        CTC(Me).AddForeignTable(ForeignProductGroup, New ISField() {Me.ProductGroup})
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    ''' <summary>
    ''' Fills every listed field from its arguments or fixed values, then inserts one row through
    ''' cc. Parameters autoacc, bi and si are not used. Fields not set here, such as
    ''' AllowPositionLock, AllowOneDayLimitOrder, AllowOneWeekLimitOrder, LimitOrderMinAcceptRange,
    ''' StopLimitAcceptRange, MarkUp defaults and Color in the group, keep whatever they hold after
    ''' Reset.
    ''' </summary>
    Public Sub a(ByVal ProductName As String, _
                 ByVal NameFromPriceServer As String, _
                 ByVal NickNameToDealer As String, _
                 ByVal NickNameToClient As String, _
                 ByVal Price As Decimal, _
                 ByVal autoacc As Boolean, _
                 ByVal di As Boolean, _
                 ByVal cr As String, _
                 ByVal dig As Integer, _
                 ByVal cs As Integer, _
                 ByVal bi As Decimal, _
                 ByVal si As Decimal, _
                 ByVal group As String)
        CTC(Me).Reset()
        Me.ProductName.InputString = ProductName
        Me.NameFromPriceServer.InputString = NameFromPriceServer
        Me.NickNameToClient.InputString = NickNameToClient
        Me.NickNameToDealer.InputString = NickNameToDealer
        Me.MarkUp.InputString = 0
        ' One price seeds all five price fields, so a new product starts with day high equal to
        ' day low. For example, EURUSD gets 1.3337 in each.
        Me.LastDealPrice.InputString = Price
        Me.LastDatePrice.InputString = Price
        Me.CalculatePrice.InputString = Price
        Me.DayHighPrice.InputString = Price
        Me.DayLowPrice.InputString = Price
        Me.IsUpdateDayHighLow.InputString = "true"
        Me.HighMarkUp.InputString = 0
        Me.LowMarkUp.InputString = 0
        Me.HighSpread.InputString = 0
        Me.LowSpread.InputString = 0
        Me.Isdirect.InputString = di
        Me.CrossProduct.InputString = cr
        Me.Digit.InputString = dig
        Me.ContractSize.InputString = cs
        Me.AllowDeal.InputString = "true"
        Me.BackOfficeAllowDeal.InputString = "true"
        ' Rows are numbered in call order. EURUSD gets 1, NZDUSD gets 12 and LLSUSD gets 14, and
        ' NextSeq ends at 15.
        Me.Seq.InputString = NextSeq
        Me.AutoAcceptDealLots.InputString = "30"
        Me.PricePointAcceptRange.InputString = 2000
        Me.SecondDigit.InputString = 0
        ' Both fields copy ProductName, not either nickname argument.
        Me.NickNameToClientWithLanguage.InputString = ProductName
        Me.ProductDescription.InputString = ProductName
        Me.ProductGroup.InputString = group
        Me.DefaultProduct.InputString = "true"
        Me.AllowLimitOrder.InputString = "true"
        Me.AllowAdvancedLimitOrder.InputString = "true"
        Me.DealAcceptRange.InputString = 5
        NextSeq += 1
        ' cc is Nothing unless SampleRecord has assigned it, so a must only run from SampleRecord.
        cc.InsertRecord(Me).ListError()
    End Sub
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        ' Stored before the If so that a can insert through it.
        cc = c
        If BeforeSC.DeliverVersion = False Then
            ' Arguments run name, price-server name, dealer nickname, client nickname, price,
            ' autoacc, direct flag, cross product, digits, contract size, bi, si, group. JPY pairs
            ' use 2 digits and most others 4. Each group must be a ProductGroup name ("Forex" or
            ' "Future").
            a("EURUSD", "EURUSD", "EUR", "EURUSD", 1.3337D, False, True, "", 4, 100000, -2.75D, -0.25D, "Forex")
            a("USDJPY", "USDJPY", "JPY", "USDJPY", 118.2D, False, False, "", 2, 100000, 3, 6, "Forex")
            a("GBPUSD", "GBPUSD", "GBP", "GBPUSD", 1.975D, False, True, "", 4, 100000, -1.5D, -1.5D, "Forex")
            a("USDCHF", "USDCHF", "CHF", "USDCHF", 1.222D, True, False, "", 4, 100000, 1.25D, -4.25D, "Forex")
            a("AUDUSD", "AUDUSD", "AUD", "AUDUSD", 0.813D, True, True, "", 4, 100000, -0.75D, -2.25D, "Forex")
            ' A cross row names an earlier-inserted product (USDJPY, USDCHF or GBPUSD) in
            ' CrossProduct. Direct rows pass "".
            a("AUDJPY", "AUDJPY", "AUJY", "AUDJPY", 96.63D, True, True, "USDJPY", 2, 100000, 3.5D, -6.5D, "Forex")
            a("EURCHF", "EURCHF", "EUSF", "EURCHF", 1.6295D, True, True, "USDCHF", 4, 100000, 0.25D, -3.25D, "Forex")
            a("EURJPY", "EURJPY", "EUJY", "EURJPY", 158.5D, True, True, "USDJPY", 2, 100000, 1.75D, -4.75D, "Forex")
            a("GBPJPY", "GBPJPY", "GBJY", "GBPJPY", 234.55D, True, True, "USDJPY", 2, 100000, 3, -6, "Forex")
            a("USDCAD", "USDCAD", "CAD", "USDCAD", 1.1665D, True, False, "", 4, 100000, -0.75D, -2.25D, "Forex")
            a("EURGBP", "EURGBP", "EUGB", "EURGBP", 0.6755D, True, True, "GBPUSD", 4, 100000, -2.75D, -0.25D, "Forex")
            a("NZDUSD", "NZDUSD", "NZD", "NZDUSD", 0.7185D, True, True, "", 4, 100000, 1, -4, "Forex")
            ' The two Future rows differ in scale: LLGUSD has 1 digit and contract size 100, while
            ' LLSUSD has 2 digits and 5000.
            a("LLGUSD", "LLGUSD", "LLG", "LLGUSD", 664, True, True, "", 1, 100, -6.5D, 3.5D, "Future")
            a("LLSUSD", "LLSUSD", "LLS", "LLSUSD", 13.4D, True, True, "", 2, 5000, -6, 3, "Future")
        End If
    End Sub
End Class

Public Class ProductAvaliableGroup
    Inherits ISTable
    Public ProductAvaliableGroupName As ISString = New ISString(SF.LW.ProductAvaliableGroupName(SF.LW.L), Me, "", False, True, True, True)
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(SF.LW.ProductAvaliableGroup(SF.LW.L), a)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        If BeforeSC.DeliverVersion = False Then
            ' Inserts two rows by reusing the same field. These names must match those used by
            ' ProductAvaliableGroupSetting.
            ProductAvaliableGroupName.InputString = "FXandMetal"
            c.InsertRecord(Me).ListError()
            ProductAvaliableGroupName.InputString = "MetalOnly"
            c.InsertRecord(Me).ListError()
        End If
    End Sub
End Class

Public Class ProductAvaliableGroupSetting
    Inherits ISTable
    Public ProductAvaliableGroupName As ISString = New ISString(SF.LW.ProductAvaliableGroupName(SF.LW.L), Me, "", False, True, True, True)
    Public ProductName As ISString = New ISString(SF.LW.ProductName(SF.LW.L), Me, "", False, True, True, True)
    ''' <summary>
    ''' Foreign instances linked by field in the constructor. The group link passes an extra True
    ''' argument and the product link does not.
    ''' </summary>
    Public ForeignProductAvaliableGroup As New ProductAvaliableGroup
    Public ForeignProduct As New Product
    Private cc As ISConnection
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(SF.LW.ProductAvaliableGroupSetting(SF.LW.L), a)
        CTC(Me).AddForeignTable(ForeignProductAvaliableGroup, New ISField() {Me.ProductAvaliableGroupName}, True)
        CTC(Me).AddForeignTable(ForeignProduct, New ISField() {Me.ProductName})
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    ''' <summary>
    ''' b is the product name and c is the group name, the reverse of the field declaration order.
    ''' </summary>
    Public Sub a(ByVal b As String, ByVal c As String)
        Me.ProductAvaliableGroupName.InputString = c
        Me.ProductName.InputString = b
        cc.InsertRecord(Me).ListError()
    End Sub
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        If BeforeSC.DeliverVersion = False Then
            ' Assigned inside the If, so when DeliverVersion is True, cc stays unset and a is
            ' never called.
            cc = c
            ' All 14 sample products go into FXandMetal. Each product name must match a Product
            ' sample row.
            a("EURUSD", "FXandMetal")
            a("USDJPY", "FXandMetal")
            a("GBPUSD", "FXandMetal")
            a("USDCHF", "FXandMetal")
            a("AUDUSD", "FXandMetal")
            a("AUDJPY", "FXandMetal")
            a("EURCHF", "FXandMetal")
            a("EURJPY", "FXandMetal")
            a("GBPJPY", "FXandMetal")
            a("USDCAD", "FXandMetal")
            a("EURGBP", "FXandMetal")
            a("NZDUSD", "FXandMetal")
            a("LLGUSD", "FXandMetal")
            a("LLSUSD", "FXandMetal")
            ' The two Future products also go into MetalOnly, so LLGUSD and LLSUSD each have two
            ' rows here, 16 rows in all.
            a("LLGUSD", "MetalOnly")
            a("LLSUSD", "MetalOnly")
        End If
    End Sub
End Class

Public Class ProductGroup
    Inherits ISTable
    Public ProductGroupName As ISString = New ISString(SF.LW.ProductGroupName(SF.LW.L), Me, "", False, True, True, True)
    Public Color As ISString = New ISString(SF.LW.Color(SF.LW.L), Me, "", False, False, True, True)
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(SF.LW.ProductGroup(SF.LW.L), a)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    ''' <summary>
    ''' The two groups that the sample products name.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        If BeforeSC.DeliverVersion = False Then
            ' After Reset, only ProductGroupName is changed between the two inserts, so both rows
            ' share whatever Color holds.
            CTC(Me).Reset()
            ProductGroupName.InputString = "Forex"
            c.InsertRecord(Me).ListError()
            ProductGroupName.InputString = "Future"
            c.InsertRecord(Me).ListError()
        End If
    End Sub
End Class

Public Class ProductPosition
    Inherits ISTable
    Public User_id As ISString = New ISString(SF.LW.User_id(SF.LW.L), Me, "", False, True, True, True)
    Public ControlName As ISString = New ISString(SF.LW.ControlName(SF.LW.L), Me, "", False, True, True, True)
    Public Product As ISString = New ISString(SF.LW.ProductName(SF.LW.L), Me, "", False, False, True, True)
    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(SF.LW.ProductPosition(SF.LW.L), a)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        ' No sample rows are inserted in either case.
        If BeforeSC.DeliverVersion = False Then
        End If
    End Sub
End Class

Public Class QuoteLog
    Inherits ISTable
    ''' <summary>
    ''' QuoteNumber passes three more arguments after its "0" default than any other ISNumber here.
    ''' </summary>
    Public QuoteNumber As ISNumber = New ISNumber(SF.LW.QuoteNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", False, True, True)
    Public User_id As ISString = New ISString(SF.LW.User_id(SF.LW.L), Me, "", False, False, True, True)
    ''' <summary>
    ''' Product is the only string field here with the fourth flag False.
    ''' </summary>
    Public Product As ISString = New ISString(SF.LW.Product(SF.LW.L), Me, "", False, False, False, True)
    Public BuyOrSell As ISBoolean = New ISBoolean(SF.LW.BuyOrSell(SF.LW.L), Me, "", True)
    Public MarketPrice As ISNumber = New ISNumber(SF.LW.MarketPrice(SF.LW.L), Me, NumberType.DecimalNumber, True)
    Public QuoteBidPrice As ISNumber = New ISNumber(SF.LW.BidPrice(SF.LW.L), Me, NumberType.DecimalNumber, True)
    Public QuoteAskPrice As ISNumber = New ISNumber(SF.LW.AskPrice(SF.LW.L), Me, NumberType.DecimalNumber, True)
    Public QuoteDate As ISDateTime = New ISDateTime(SF.LW.QuoteDate(SF.LW.L), Me, True)
    Public SystemStatus As New ISEnumQuoteStatus(SF.LW.SystemStatus(SF.LW.L), Me)
    Public Agent As ISString = New ISString(SF.LW.Agent(SF.LW.L), Me, "", False, False, True, True)

    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(SF.LW.QuoteLog(SF.LW.L), a)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class
Public Class ISEnumStringWithLW
    Inherits ISEnumString
    ''' <summary>
    ''' Holds one String array per entry of PriStrings, matched by index.
    ''' </summary>
    Dim myStatusWords()() As String


    '..................Constructor

    Public Sub New(ByVal myCaptionname As String, _
                ByVal aISTable As ISTable, _
                ByVal myDefaultInputString As String, _
                ByVal EnumType As System.Type, _
                ByVal StatusWords()() As String, _
                Optional ByVal myAllowNull As Boolean = False, _
                Optional ByVal myIsPrimary As Boolean = False)
        MyBase.New(myCaptionname, aISTable, myDefaultInputString, EnumType, myAllowNull, myIsPrimary)

        ' Throws when the word arrays and PriStrings differ in count. For example, an enum with 3
        ' values needs exactly 3 word arrays.
        If Me.PriStrings.Length <> StatusWords.Length Then Throw New System.Exception("The Length of Status Words Must the same as the number of the EnumType")

        ' The caller's outer array is kept as given, not copied element by element.
        myStatusWords = StatusWords

    End Sub

    ''' <summary>
    ''' Reads this field's column from the row through Me.Alias and returns the word array at the
    ''' first index whose PriStrings entry is equal. If nothing matches, the loop ends without
    ''' Return and the function gives Nothing.
    ''' </summary>
    Public Function DisplayWords(ByVal dr As Silverlight.DataRow) As String()

        Dim Ind As Integer


        For Ind = 0 To Me.PriStrings.Length - 1
            If dr(Me.Alias) = Me.PriStrings(Ind) Then Return myStatusWords(Ind)
        Next

    End Function
    ''' <summary>
    ''' Same lookup as the DataRow overload, but on a value passed in. Comparing an Object with = is
    ''' resolved at run time, and if no entry matches, the result is Nothing.
    ''' </summary>
    Public Function DisplayWords(ByVal inputstring As Object) As String()

        Dim Ind As Integer


        For Ind = 0 To Me.PriStrings.Length - 1
            If inputstring = Me.PriStrings(Ind) Then Return myStatusWords(Ind)
        Next

    End Function
    ''' <summary>
    ''' Looks up the words for the field's current InputString instead of an external value. It also
    ''' returns Nothing when there is no match.
    ''' </summary>
    Public Function InputWords() As String()

        Dim Ind As Integer


        For Ind = 0 To Me.PriStrings.Length - 1
            If Me.InputString = Me.PriStrings(Ind) Then Return myStatusWords(Ind)
        Next

    End Function
End Class
