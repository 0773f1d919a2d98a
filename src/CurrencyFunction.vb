Imports SocketManagedU
Imports SF.FXSO
Imports Silverlight
Imports SF.MessageApi

Public Class CurrencyFunction
    ''' <summary>
    ''' Integer product parameters named cur, j, i or ProductIndex are row positions in dt, and
    ''' GetProductIndex maps a ProductName to that position. Reads of dt are made under PriceRWL.
    ''' </summary>
    Public dt As DataTable : Dim psdt As DataTable   '报价市场表
    Dim SystemSettingDT As DataTable
    ''' <summary>
    ''' Parallel arrays: GroupSettingName(p) names the table GroupSettingDT(p). Each group table has
    ''' one row per offered product, matched by its Product column rather than by position, so
    ''' ProductIndexToGroupIndex is needed to find a product's row.
    ''' </summary>
    Dim GroupSettingDT() As DataTable, GroupSettingName() As String
    ''' <summary>
    ''' Parallel arrays like the group pair. The entry whose name equals the NowSpecialCaseGroup
    ''' setting adds its Spread, MarkUp, Safe and TimeOut values on top of the group's, unless
    ''' NotUseSpecialCaseGroup is True.
    ''' </summary>
    Dim SpecialCaseGroupSettingDT() As DataTable, SpecialCaseGroupSettingName() As String
    ''' <summary>
    ''' Only the public constructor fills this. When it is set, GetGroup() returns it and
    ''' GetGroup(String) accepts only the client's own group name.
    ''' </summary>
    Dim UserProductSettingDT As DataTable

    ''' <summary>
    ''' Parallel arrays: InterestGroupName(p) names InterestGroupDT(p). GetInterest indexes an
    ''' interest table by the same row position as dt, so its rows must line up with the product
    ''' rows.
    ''' </summary>
    Dim InterestGroupDT() As DataTable, InterestGroupName() As String

    ''' <summary>
    ''' Client user rows, looked up by User_id in GetClientDR; with no username the table must hold
    ''' a single row.
    ''' </summary>
    Dim ClientDT As DataTable

    ''' <summary>
    ''' Column names in dt for the raw quote and the limit order price bounds.
    ''' </summary>
    Dim PriceAlias As String = "Price"
    Dim MaxLimitOrderPrice As String = "MaxLimitOrderPrice"
    Dim MinLimitOrderPrice As String = "MinLimitOrderPrice"
    ''' <summary>
    ''' True after the Friend constructor and False after the Public one; the Set methods refuse to
    ''' run unless it is True.
    ''' </summary>
    Dim myIsServer As Boolean

    ''' <summary>
    ''' There is one lock per shared table: SystemSettingRWL for SystemSettingDT, GroupSettingRWL
    ''' for the group arrays, InterestGroupRWL for the interest arrays, SpecialCaseGroupSettingRWL
    ''' for the special-case arrays, PriceRWL for dt and ClientRWL for ClientDT. Only reader locks
    ''' are taken in this class. A ReaderWriterLock lets the same thread take a reader lock again,
    ''' and the nested calls between members depend on that.
    ''' </summary>
    Friend SystemSettingRWL As ReaderWriterLock
    Friend GroupSettingRWL As ReaderWriterLock
    Friend InterestGroupRWL As ReaderWriterLock
    Friend SpecialCaseGroupSettingRWL As ReaderWriterLock
    Friend PriceRWL As ReaderWriterLock
    Friend ClientRWL As ReaderWriterLock

    ''' <summary>
    ''' Server-mode constructor. It takes no UserProductSettingDT, so GetGroup() with no name throws
    ''' and callers must pass a group name. It creates no ReaderWriterLock instances, so the Friend
    ''' lock fields must hold locks before any member that locks is called.
    ''' </summary>
    Friend Sub New(ByVal pridt As DataTable, ByVal SystemSettingDT As DataTable, ByVal GroupSettingDT() As DataTable, ByVal GroupSettingName() As String, ByVal InterestGroupDT() As DataTable, ByVal InterestGroupName() As String, ByVal ClientDT As DataTable, ByVal SpecialCaseGroupSettingDT() As DataTable, ByVal SpecialCaseGroupSettingName() As String)
        dt = pridt
        Me.SystemSettingDT = SystemSettingDT
        Me.GroupSettingDT = GroupSettingDT
        Me.GroupSettingName = GroupSettingName
        Me.InterestGroupDT = InterestGroupDT
        Me.InterestGroupName = InterestGroupName
        Me.SpecialCaseGroupSettingDT = SpecialCaseGroupSettingDT
        Me.SpecialCaseGroupSettingName = SpecialCaseGroupSettingName
        Me.ClientDT = ClientDT

        myIsServer = True
    End Sub
    ''' <summary>
    ''' Replaces both group arrays in one call so names and tables stay paired. Later
    ''' GetGroup(String) calls resolve names against the new arrays.
    ''' </summary>
    Friend Sub SetGroupSetting(ByVal GroupSettingDT() As DataTable, ByVal GroupSettingName() As String)
        If Not myIsServer Then Throw New Exception("Only Server Mode Is Allow In This Function")
        Me.GroupSettingDT = GroupSettingDT
        Me.GroupSettingName = GroupSettingName
    End Sub
    ''' <summary>
    ''' Same pairing rule as SetGroupSetting, applied to the special-case arrays read by the spread,
    ''' markup, Safe and TimeOut adjustments.
    ''' </summary>
    Friend Sub SetSpecialCaseGroupSetting(ByVal SpecialCaseGroupSettingDT() As DataTable, ByVal SpecialCaseGroupSettingName() As String)
        If Not myIsServer Then Throw New Exception("Only Server Mode Is Allow In This Function")
        Me.SpecialCaseGroupSettingDT = SpecialCaseGroupSettingDT
        Me.SpecialCaseGroupSettingName = SpecialCaseGroupSettingName
    End Sub
    ''' <summary>
    ''' Same pairing rule, applied to the interest arrays searched by GetInterestGroup(String).
    ''' </summary>
    Friend Sub SetInterestGroup(ByVal InterestGroupDT() As DataTable, ByVal InterestGroupName() As String)
        If Not myIsServer Then Throw New Exception("Only Server Mode Is Allow In This Function")
        Me.InterestGroupDT = InterestGroupDT
        Me.InterestGroupName = InterestGroupName
    End Sub

    ''' <summary>
    ''' Client-mode constructor. It also takes UserProductSettingDT, the client's own group table,
    ''' and creates all six locks, so every locking member can be used right away.
    ''' </summary>
    Public Sub New(ByVal pridt As DataTable, ByVal SystemSettingDT As DataTable, ByVal GroupSettingDT() As DataTable, ByVal GroupSettingName() As String, ByVal UserProductSettingDT As DataTable, ByVal InterestGroupDT() As DataTable, ByVal InterestGroupName() As String, ByVal ClientDT As DataTable, ByVal SpecialCaseGroupSettingDT() As DataTable, ByVal SpecialCaseGroupSettingName() As String)
        dt = pridt
        Me.SystemSettingDT = SystemSettingDT
        Me.GroupSettingDT = GroupSettingDT
        Me.GroupSettingName = GroupSettingName
        Me.UserProductSettingDT = UserProductSettingDT
        Me.InterestGroupDT = InterestGroupDT
        Me.InterestGroupName = InterestGroupName
        Me.SpecialCaseGroupSettingDT = SpecialCaseGroupSettingDT
        Me.SpecialCaseGroupSettingName = SpecialCaseGroupSettingName

        Me.ClientDT = ClientDT

        myIsServer = False
        SystemSettingRWL = New ReaderWriterLock
        GroupSettingRWL = New ReaderWriterLock
        InterestGroupRWL = New ReaderWriterLock
        SpecialCaseGroupSettingRWL = New ReaderWriterLock
        PriceRWL = New ReaderWriterLock
        ClientRWL = New ReaderWriterLock
    End Sub

    ''' <summary>
    ''' Declared without a type, so the Boolean comes back boxed as Object.
    ''' </summary>
    Public ReadOnly Property IsServer()
        Get
            Return myIsServer
        End Get
    End Property

    ''' <summary>
    ''' Returns the gap between two prices in points of the product's last digit. With Digit 4,
    ''' price1 1.2345 and price2 1.2300, BasicInt is 10000 and 12345 - 12300 gives 45.
    ''' Convert.ToInt32 rounds a half to the even integer and throws OverflowException outside the
    ''' Int32 range.
    ''' </summary>
    Public Function Different(ByVal cur As Integer, ByVal price1 As Decimal, ByVal price2 As Decimal) As Integer
        ' The ^ operator yields a Double that is converted to Integer here, so Digit must stay
        ' below 10 for the scale to fit.
        Dim BasicInt As Integer = 10 ^ DigitNum(cur)
        Return Convert.ToInt32(price1 * BasicInt - price2 * BasicInt)
    End Function
    Public Function RoundPrice(ByVal cur As String, ByVal p As Decimal) As Decimal
        Return RoundPrice(GetProductIndex(cur), p)
    End Function
    ''' <summary>
    ''' Rounds p to the product's Digit places by scaling to whole points. With Digit 2, 123.456
    ''' becomes 12345.6, rounds to 12346 and returns 123.46; an exact half such as 12344.5 rounds to
    ''' the even 12344.
    ''' </summary>
    Public Function RoundPrice(ByVal cur As Integer, ByVal p As Decimal) As Decimal
        Dim BasicInt As Integer = 10 ^ DigitNum(cur)
        Dim PInt As Integer = Convert.ToInt32(p * BasicInt)
        ' Integer / Integer yields a Double here, which is converted back to Decimal on return.
        Return PInt / BasicInt
    End Function
#Region "Get Price"
    ''' <summary>
    ''' Resolves the name through GetProductIndex, which takes PriceRWL again on this thread. An
    ''' unknown name gives -1, and dt.Rows(-1) throws.
    ''' </summary>
    Public Function GetPriceForSource(ByVal cur As String) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(PriceAlias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Index overloads skip the name scan and read the row directly, so the index must be a valid
    ''' row of dt.
    ''' </summary>
    Public Function GetPriceForSource(ByVal cur As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(PriceAlias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' GetPandLDirectlyFromLastDeal values open positions from this LastDealPrice column.
    ''' </summary>
    Public Function GetPriceForLastDeal(ByVal cur As String) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.LastDealPrice.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetPriceForLastDeal(ByVal cur As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.LastDealPrice.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' GetPandLDirectlyFromCalculate values positions from this column, which is separate from the
    ''' raw Price column.
    ''' </summary>
    Public Function GetPriceForCalculate(ByVal cur As String) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.CalculatePrice.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetPriceForCalculate(ByVal cur As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.CalculatePrice.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function

    ''' <summary>
    ''' CrossProduct holds another product's ProductName, or an empty string when no cross
    ''' conversion applies; GetLotPrice, GetLotValue and GetInterest branch on that empty string.
    ''' </summary>
    Public Function GetCrossProduct(ByVal cur As String) As String
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.CrossProduct.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetCrossProduct(ByVal cur As Integer) As String
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.CrossProduct.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Friend readers of the limit order bounds stored in dt under the MaxLimitOrderPrice and
    ''' MinLimitOrderPrice column names.
    ''' </summary>
    Friend Function GetPriceForMaxLimitOrderPrice(ByVal cur As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(MaxLimitOrderPrice)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Friend Function GetPriceForMinLimitOrderPrice(ByVal cur As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(MinLimitOrderPrice)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
#End Region
#Region "Lots Price"
    ''' <summary>
    ''' Picks the rate that converts this product's point value. With no cross product, a direct
    ''' product uses 1 and an indirect one uses its own Price. With a cross product, it returns the
    ''' cross product's LastDatePrice, found by name through GetProductIndex.
    ''' </summary>
    Public Function GetLotPrice(ByVal cur As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            If dt.Rows(cur)(FXSO.Product.CrossProduct.Alias) = "" Then
                If dt.Rows(cur)(FXSO.Product.Isdirect.Alias) Then
                    Return 1
                Else
                    Return dt.Rows(cur)(PriceAlias)
                End If
            Else
                ' The cross product is looked up by name on each call; a name missing from dt
                ' gives row -1, and the read throws.
                Return dt.Rows(GetProductIndex(dt.Rows(cur)(FXSO.Product.CrossProduct.Alias)))(FXSO.Product.LastDatePrice.Alias)
            End If
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Makes the same choice as GetLotPrice, except that an indirect product without a cross
    ''' product uses the caller's AssisstPrice instead of the stored Price.
    ''' </summary>
    Public Function GetLotEndPrice(ByVal i As Integer, ByVal AssisstPrice As Decimal) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            If dt.Rows(i)(FXSO.Product.CrossProduct.Alias) = "" Then
                If dt.Rows(i)(FXSO.Product.Isdirect.Alias) Then
                    Return 1
                Else
                    Return AssisstPrice
                End If
            Else
                Return dt.Rows(GetProductIndex(dt.Rows(i)(FXSO.Product.CrossProduct.Alias)))(FXSO.Product.LastDatePrice.Alias)
            End If
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
#End Region
    ''' <summary>
    ''' The day high and low come straight from dt; GetBuySellHighLowPrice adds spreads to them.
    ''' </summary>
    Public Function GetHighPrice(ByVal j As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(j)(FXSO.Product.DayHighPrice.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetLowPrice(ByVal j As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(j)(FXSO.Product.DayLowPrice.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function

#Region "MarketPrice"
    ''' <summary>
    ''' Maps a dt row position to the row of group table ps whose Product column equals that
    ''' product's name. It scans from the top, so the first row wins when ps holds duplicate product
    ''' rows.
    ''' </summary>
    Friend Function ProductIndexToGroupIndex(ByVal pi As Integer, ByVal ps As DataTable) As Integer
        With ps
            For p As Integer = 0 To .Rows.Count - 1
                If .Rows(p)(FXSO.GroupSetting.Product.Alias) = dt.Rows(pi)(FXSO.Product.ProductName.Alias) Then
                    Return p
                End If
            Next
        End With
        ' Reached when the group has no row for the product. GetGroupProductAvaliable gives the
        ' same answer as a Boolean without throwing.
        Throw New Exception("Product is not avaliable at this group")
    End Function
    ''' <summary>
    ''' Uses the client's own group table through GetGroup(), so only a client-mode instance can
    ''' call it.
    ''' </summary>
    Public Function GetMarketPrice(ByVal j As Integer) As Decimal
        Return GetMarketPrice(j, GetGroup())
    End Function
    ''' <summary>
    ''' Resolves the group by name through GetGroup(String); an empty name falls back to GetGroup().
    ''' </summary>
    Public Function GetMarketPrice(ByVal j As Integer, ByVal PS As String) As Decimal
        Return GetMarketPrice(j, GetGroup(PS))
    End Function
    ''' <summary>
    ''' Locks are taken in the order group, special-case, price and released in reverse.
    ''' AddMarkupPrice takes the same three again on this thread.
    ''' </summary>
    Public Function GetMarketPrice(ByVal j As Integer, ByVal PS As DataTable) As Decimal
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            ' The market price is the raw Price column shifted by the product, group and
            ' special-case markups.
            Return AddMarkupPrice(dt.Rows(j)(PriceAlias), j, PS)
        Finally
            PriceRWL.ReleaseReaderLock()
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Name overload with a single markup; Markup2 is passed as 0.
    ''' </summary>
    Friend Function CalculatePrice(ByVal cur As String, ByVal Price As Decimal, ByVal Spread As Integer, ByVal BuyOrSell As Boolean, ByVal Markup1 As Integer) As Decimal
        Return CalculatePrice(GetProductIndex(cur), Price, Spread, BuyOrSell, Markup1, 0)
    End Function
    ''' <summary>
    ''' Applies Markup1 and then Markup2 as point shifts before splitting the spread, so both
    ''' markups move the buy and sell prices alike.
    ''' </summary>
    Friend Function CalculatePrice(ByVal cur As Integer, ByVal Price As Decimal, ByVal Spread As Integer, ByVal BuyOrSell As Boolean, ByVal Markup1 As Integer, Optional ByVal Markup2 As Integer = 0) As Decimal
        ' Splits the spread so the odd point goes to the buy side. Spread 5 gives SelNum2 =
        ' Floor(2.5) = 2 and SelNum1 = 3, so buy is price + 3 points and sell is price - 2. Spread
        ' 4 gives 2 and 2.
        Dim SelNum2 As Integer = Math.Floor(Spread / 2)
        Dim SelNum1 As Integer = Spread - SelNum2
        Dim P As Decimal = AddCurrencyPoint(cur, Price, Markup1)
        P = AddCurrencyPoint(cur, P, Markup2)
        If BuyOrSell Then
            Return AddCurrencyPoint(cur, P, SelNum1)
        Else
            Return AddCurrencyPoint(cur, P, -SelNum2)
        End If
    End Function

    ''' <summary>
    ''' Same spread split without markups. The group-table overload below and GetBuySellHighLowPrice
    ''' end here.
    ''' </summary>
    Friend Function CalculatePrice(ByVal cur As Integer, ByVal Price As Decimal, ByVal Spread As Integer, ByVal BuyOrSell As Boolean) As Decimal
        Dim SelNum2 As Integer = Math.Floor(Spread / 2)
        Dim SelNum1 As Integer = Spread - SelNum2
        If BuyOrSell Then
            Return AddCurrencyPoint(cur, Price, SelNum1)
        Else
            Return AddCurrencyPoint(cur, Price, -SelNum2)
        End If
    End Function

    ''' <summary>
    ''' Works out the total spread for product j in group table PS and hands it to the plain spread
    ''' split. The price is used as passed in, so callers pass a market price that already carries
    ''' markups, as GetBuySellPrice does.
    ''' </summary>
    Friend Function CalculatePrice(ByVal j As Integer, ByVal price As Decimal, ByVal buyorsell As Boolean, ByVal PS As DataTable) As Decimal
        ' Locks are taken in the order system, group, special-case, price. The system lock also
        ' covers the NotUseSpecialCaseGroup and NowSpecialCaseGroup reads below, which take it
        ' again through GetValue.
        SystemSettingRWL.AcquireReaderLock(Timeout.Infinite)
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try

            Dim NowSpecialCaseGroupSettingDT As DataTable = Nothing
            ' The base spread in points comes from the group's row for this product;
            ' ProductIndexToGroupIndex throws if the group does not offer it.
            Dim Spread As Integer = PS.Rows(ProductIndexToGroupIndex(j, PS))(FXSO.GroupSetting.Spread.Alias)
            ' The special-case spread is added only when the UseSelfGroup setting is False, and
            ' the group used is the one named by the NowGroupIfNotSelf setting.
            If Not NotUseSpecialCaseGroup Then
                Dim ns As String = NowSpecialCaseGroup
                ' Every entry whose name matches adds its Spread, so a duplicated name adds more
                ' than once. A group spread of 3 with a matching special-case spread of 2 gives a
                ' split of 5. An empty name array leaves the spread unchanged.
                For p As Integer = 0 To SpecialCaseGroupSettingName.Length - 1
                    If ns = SpecialCaseGroupSettingName(p) Then
                        Spread += SpecialCaseGroupSettingDT(p).Rows(ProductIndexToGroupIndex(j, SpecialCaseGroupSettingDT(p)))(FXSO.SpecialCaseGroupSetting.Spread.Alias)
                    End If
                Next
            End If

            Return CalculatePrice(j, price, Spread, buyorsell)
        Finally
            PriceRWL.ReleaseReaderLock()
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
            SystemSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Shifts price sp by three markups in points, in this order: the product's MarkUp from dt, the
    ''' group's MarkUp from PS, then the special-case MarkUp. Locks are taken in the group,
    ''' special-case, price order.
    ''' </summary>
    Public Function AddMarkupPrice(ByVal sp As Decimal, ByVal j As Integer, ByVal PS As DataTable) As Decimal
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try

            ' Stays 0 when special-case groups are off or no name matches.
            Dim SpeicalCaseGroupMarkup As Integer = 0
            If Not NotUseSpecialCaseGroup Then
                Dim ns As String = NowSpecialCaseGroup
                For p As Integer = 0 To SpecialCaseGroupSettingName.Length - 1
                    If ns = SpecialCaseGroupSettingName(p) Then
                        ' This assigns rather than adds, so with duplicate matching names the last
                        ' one wins, unlike the spread loop in CalculatePrice.
                        SpeicalCaseGroupMarkup = SpecialCaseGroupSettingDT(p).Rows(ProductIndexToGroupIndex(j, SpecialCaseGroupSettingDT(p)))(FXSO.SpecialCaseGroupSetting.MarkUp.Alias)
                    End If
                Next
            End If

            ' With Digit 4, sp 1.2340, product markup 2, group markup 3 and special-case markup 1
            ' give 1.2342, then 1.2345, then 1.2346. A negative markup moves the price down.
            Dim ReturnValue As Decimal = AddCurrencyPoint(j, sp, dt.Rows(j)(FXSO.Product.MarkUp.Alias))
            ReturnValue = AddCurrencyPoint(j, ReturnValue, PS.Rows(ProductIndexToGroupIndex(j, PS))(FXSO.GroupSetting.MarkUp.Alias))
            ReturnValue = AddCurrencyPoint(j, ReturnValue, SpeicalCaseGroupMarkup)

            Return ReturnValue
        Finally
            PriceRWL.ReleaseReaderLock()
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function

#Region "Buyorselll"
    ''' <summary>
    ''' Client-mode shortcut that uses the client's own group table from GetGroup().
    ''' </summary>
    Public Function GetBuySellPrice(ByVal j As Integer, ByVal buyorsell As Boolean) As Decimal
        Dim PS As DataTable = GetGroup()
        Return GetBuySellPrice(j, buyorsell, PS)
    End Function
    ''' <summary>
    ''' Looks the group up by name. In server mode an unknown name makes GetGroup(String) return
    ''' Nothing; in client mode any name other than the client's group throws.
    ''' </summary>
    Public Function GetBuySellPrice(ByVal j As Integer, ByVal buyorsell As Boolean, ByVal PN As String) As Decimal
        Dim PS As DataTable = GetGroup(PN)
        Return GetBuySellPrice(j, buyorsell, PS)
    End Function
    ''' <summary>
    ''' Builds a dealing price in two stages: GetMarketPrice adds the markups to the raw Price, then
    ''' the group-table CalculatePrice adds the group and special-case spread split. All four reader
    ''' locks are held across both stages, so no writer can change the tables between the two reads.
    ''' </summary>
    Public Function GetBuySellPrice(ByVal j As Integer, ByVal buyorsell As Boolean, ByVal PS As DataTable) As Decimal
        SystemSettingRWL.AcquireReaderLock(Timeout.Infinite)
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            ' With Digit 4, a market price of 1.2350 and a total spread of 3, buy returns 1.2352
            ' (+2 points) and sell returns 1.2349 (-1 point).
            Return CalculatePrice(j, GetMarketPrice(j, PS), buyorsell, PS)
        Finally
            PriceRWL.ReleaseReaderLock()
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
            SystemSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Quotes the day high or low for the client's own group. HighLow True uses DayHighPrice with
    ''' the group Spread plus the product's HighSpread; False uses DayLowPrice with LowSpread.
    ''' Unlike GetBuySellPrice, it applies no markups and no special-case spread.
    ''' </summary>
    Public Function GetBuySellHighLowPrice(ByVal j As Integer, ByVal buyorsell As Boolean, ByVal HighLow As Boolean) As Decimal
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup()
            If HighLow Then
                ' A group Spread of 3 plus a HighSpread of 2 gives a split of 5 points: buy gets
                ' +3 and sell -2 from the day high.
                Return CalculatePrice(j, GetHighPrice(j), PS.Rows(ProductIndexToGroupIndex(j, PS))(FXSO.GroupSetting.Spread.Alias) + dt.Rows(j)(FXSO.Product.HighSpread.Alias), buyorsell)
            Else
                Return CalculatePrice(j, GetLowPrice(j), PS.Rows(ProductIndexToGroupIndex(j, PS))(FXSO.GroupSetting.Spread.Alias) + dt.Rows(j)(FXSO.Product.LowSpread.Alias), buyorsell)
            End If
        Finally
            PriceRWL.ReleaseReaderLock()
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Same as the overload above, but the group table comes from GetGroup(PN).
    ''' </summary>
    Public Function GetBuySellHighLowPrice(ByVal j As Integer, ByVal buyorsell As Boolean, ByVal HighLow As Boolean, ByVal PN As String) As Decimal
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(PN)
            If HighLow Then
                Return CalculatePrice(j, GetHighPrice(j), PS.Rows(ProductIndexToGroupIndex(j, PS))(FXSO.GroupSetting.Spread.Alias) + dt.Rows(j)(FXSO.Product.HighSpread.Alias), buyorsell)
            Else
                Return CalculatePrice(j, GetLowPrice(j), PS.Rows(ProductIndexToGroupIndex(j, PS))(FXSO.GroupSetting.Spread.Alias) + dt.Rows(j)(FXSO.Product.LowSpread.Alias), buyorsell)
            End If
        Finally
            PriceRWL.ReleaseReaderLock()
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Name overload. It resolves the row first, so an unknown name ends in an exception when
    ''' DigitNum reads row -1.
    ''' </summary>
    Public Function AddCurrencyPoint(ByVal cur As String, ByVal v As Decimal, ByVal point As Integer) As Decimal
        Dim j As Integer = GetProductIndex(cur)

        Dim BasicInt As Integer = 10 ^ DigitNum(j)


        Dim Value As Decimal = v * BasicInt
        Value = Value + point

        Return Value / BasicInt
    End Function
    ''' <summary>
    ''' Moves v by a whole number of points at the product's last digit. With Digit 4, 1.2345 plus 3
    ''' points gives 12345 + 3 = 12348, returned as 1.2348. A negative point count moves the price
    ''' down.
    ''' </summary>
    Public Function AddCurrencyPoint(ByVal cur As Integer, ByVal v As Decimal, ByVal point As Integer) As Decimal
        Dim BasicInt As Integer = 10 ^ DigitNum(cur)


        Dim Value As Decimal = v * BasicInt
        Value = Value + point

        Return Value / BasicInt
    End Function

    ''' <summary>
    ''' Builds a numeric format string with one 0 per digit place: Digit 3 gives 0.000, and Digit 0
    ''' gives 0. with nothing after the point.
    ''' </summary>
    Public Function CurrencyFormat(ByVal cur As String) As String
        Dim j As Integer = GetProductIndex(cur)
        Dim dn As Integer = DigitNum(j)
        Dim f As String = "0."
        For i As Integer = 0 To dn - 1
            f += "0"
        Next
        Return f
    End Function

    ''' <summary>
    ''' Name overload of GetFront. GetFront and GetBack split a price into a leading part and its
    ''' last two digits.
    ''' </summary>
    Public Function GetFront(ByVal cur As String, ByVal p As Decimal) As String
        Return GetFront(GetProductIndex(cur), p)
    End Function
    ''' <summary>
    ''' Scales p to whole points, drops the last two digits, and puts the decimal point back into
    ''' what remains.
    ''' </summary>
    Public Function GetFront(ByVal cur As Integer, ByVal p As Decimal) As String
        Dim BasicInt As Integer = 10 ^ DigitNum(cur)
        Dim PInt As Integer = Convert.ToInt32(p * BasicInt)
        ' Keeps all but the last two characters; if PInt has fewer than two characters, Substring
        ' throws ArgumentOutOfRangeException.
        Dim Result As String = PInt.ToString.Substring(0, PInt.ToString.Length - 2)
        ' Both sides share Result.Length, so this test reduces to DigitNum being at least 2. When
        ' it fails, the front is returned with no decimal point.
        If (Result.Length >= Result.Length - DigitNum(cur) + 2) Then
            ' When the front is too short to hold an integer part, zeros are prefixed. With Digit
            ' 5 and p 0.12345, PInt 12345 gives 123, the point position 3 - 5 + 2 is 0, and the
            ' loop runs once to make 0123.
            If Result.Length - DigitNum(cur) + 2 <= 0 Then
                For p2 As Integer = 0 To Math.Abs(Result.Length - DigitNum(cur) + 2)
                    Result = Result.Insert(0, "0")
                Next
            End If
            ' The point goes Digit - 2 places from the right end. With Digit 4 and p 1.2345, 123
            ' becomes 1.23; with Digit 5, the padded 0123 becomes 0.123.
            Return Result.Insert(Result.Length - DigitNum(cur) + 2, ".")
        End If
        Return Result
    End Function
    Public Function GetBack(ByVal cur As String, ByVal p As Decimal) As String
        Return GetBack(GetProductIndex(cur), p)
    End Function
    ''' <summary>
    ''' Returns the last two digits of the price in points. With Digit 4 and p 1.2345, PInt 12345
    ''' gives 45.
    ''' </summary>
    Public Function GetBack(ByVal cur As Integer, ByVal p As Decimal) As String
        Dim BasicInt As Integer = 10 ^ DigitNum(cur)
        Dim PInt As Integer = Convert.ToInt32(p * BasicInt)
        Dim Result As String = PInt.ToString.Substring(PInt.ToString.Length - 2, 2)
        ' Result always has length 2, so this is True only when Digit is 1, and the point then
        ' sits between the two digits: with p 12.3, PInt 123 gives 23 and then 2.3.
        If Result.Length - DigitNum(cur) = 1 Then Return Result.Insert(Result.Length - DigitNum(cur), ".")
        Return Result
    End Function
    ''' <summary>
    ''' Reads the Digit column, the number of decimal places that all point arithmetic in this class
    ''' scales by.
    ''' </summary>
    Public Function DigitNum(ByVal cur As Integer) As Integer
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.Digit.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Gives the value of one point for one lot: a conversion rate times ContractSize divided by 10
    ''' ^ Digit.
    ''' </summary>
    Friend Function GetLotValue(ByVal i As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PriceRate As Decimal
            If dt.Rows(i)(FXSO.Product.CrossProduct.Alias) = "" Then
                If dt.Rows(i)(FXSO.Product.Isdirect.Alias) Then
                    PriceRate = 1
                Else
                    ' An indirect product with no cross product converts by the reciprocal of its
                    ' own current Price.
                    PriceRate = 1 / dt.Rows(i)(PriceAlias)
                End If
            Else
                ' With a cross product, GetRate supplies the rate from the cross product's
                ' LastDatePrice, used as is or inverted according to that product's Isdirect flag.
                PriceRate = GetRate(GetProductIndex(dt.Rows(i)(FXSO.Product.CrossProduct.Alias)))
            End If

            ' A direct product with ContractSize 100000 and Digit 4 gives 1 * 100000 / 10000 = 10
            ' per point. An indirect one with Price 110, ContractSize 100000 and Digit 2 gives (1
            ' / 110) * 100000 / 100, about 9.09.
            Return PriceRate * dt.Rows(i)(FXSO.Product.ContractSize.Alias) / (10 ^ CDbl(dt.Rows(i)(FXSO.Product.Digit.Alias)))
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Same as GetLotValue, except that the caller's AssisstPrice replaces the stored Price for an
    ''' indirect product with no cross product. The P&amp;L methods pass the price they are valuing
    ''' at.
    ''' </summary>
    Public Function GetLotValueSpecial(ByVal i As Integer, ByVal AssisstPrice As Decimal) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PriceRate As Decimal
            If dt.Rows(i)(FXSO.Product.CrossProduct.Alias) = "" Then
                If dt.Rows(i)(FXSO.Product.Isdirect.Alias) Then
                    PriceRate = 1
                Else
                    PriceRate = 1 / AssisstPrice
                End If
            Else
                PriceRate = GetRate(GetProductIndex(dt.Rows(i)(FXSO.Product.CrossProduct.Alias)))
            End If

            Return PriceRate * dt.Rows(i)(FXSO.Product.ContractSize.Alias) / (10 ^ CDbl(dt.Rows(i)(FXSO.Product.Digit.Alias)))
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Rate from a product's LastDatePrice: used as is when Isdirect is True, otherwise inverted.
    ''' </summary>
    Friend Function GetRate(ByVal i As Integer) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            If dt.Rows(i)(FXSO.Product.Isdirect.Alias) Then
                Return dt.Rows(i)(FXSO.Product.LastDatePrice.Alias)
            Else
                Return 1 / dt.Rows(i)(FXSO.Product.LastDatePrice.Alias)
            End If
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Same rule as GetRate(i), but with a caller-supplied price in place of LastDatePrice.
    ''' </summary>
    Friend Function GetRate(ByVal i As Integer, ByVal CrossPrice As Decimal) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            If dt.Rows(i)(FXSO.Product.Isdirect.Alias) Then
                Return CrossPrice
            Else
                Return 1 / CrossPrice
            End If
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Daily interest for a position of lots on product i at the given price, from interest table
    ''' idt, whose row i must match dt row i. BasePrice depends on the cross product and direct
    ''' flags and is then scaled to one lot per day. LotsPrice is used only as the cross price.
    ''' </summary>
    Public Function GetInterest(ByVal i As Integer, ByVal buyorsell As Boolean, ByVal price As Decimal, ByVal LotsPrice As Decimal, ByVal lots As Decimal, ByVal idt As DataTable) As Decimal
        InterestGroupRWL.AcquireReaderLock(Timeout.Infinite)
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim BasePrice As Decimal
            Dim CurrentInterest As Decimal
            ' Buy positions use BuyInterest and sell positions use SellInterest from the interest
            ' table row.
            If buyorsell Then
                CurrentInterest = idt.Rows(i)(FXSO.InterestRate.BuyInterest.Alias)
            Else
                CurrentInterest = idt.Rows(i)(FXSO.InterestRate.SellInterest.Alias)
            End If

            ' With no cross product, a direct product scales the rate by the position price, and
            ' an indirect one uses the bare rate.
            If dt.Rows(i)(FXSO.Product.CrossProduct.Alias) = "" Then
                If dt.Rows(i)(FXSO.Product.Isdirect.Alias) Then
                    BasePrice = price * CurrentInterest
                Else
                    BasePrice = 1 * CurrentInterest
                End If
            Else
                ' With a cross product, the price is converted through GetRate using LotsPrice as
                ' the cross price, used as is or inverted according to the cross product's
                ' Isdirect flag.
                BasePrice = price * GetRate(GetProductIndex(dt.Rows(i)(FXSO.Product.CrossProduct.Alias)), LotsPrice) * CurrentInterest
            End If

            ' The rate is divided by 360 for one day and by 100 as a percent, then multiplied by
            ' ContractSize. BasePrice 2.4 with ContractSize 100000 gives 2.4 / 360 * 100000 / 100,
            ' about 6.667 per lot.
            Dim Interest1Lots As Decimal = BasePrice / 360 * dt.Rows(i)(FXSO.Product.ContractSize.Alias) / 100
            ' When SystemDate falls on a Friday, the charge is tripled. The day comes from the
            ' SystemDate setting, not the machine clock.
            If SystemDate.DayOfWeek = DayOfWeek.Friday Then
                ' Math.Ceiling rounds up to cents toward positive infinity: 6.6667 for one lot
                ' becomes 6.67, while -6.6667 becomes -6.66.
                Return Math.Ceiling(CDbl(Interest1Lots * lots * 3 * 100)) / 100
            Else
                Return Math.Ceiling(CDbl(Interest1Lots * lots * 100)) / 100
            End If
        Finally
            PriceRWL.ReleaseReaderLock()
            InterestGroupRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Name overload; it resolves the product row with GetProductIndex.
    ''' </summary>
    Public Function GetInterest(ByVal cur As String, ByVal buyorsell As Boolean, ByVal price As Decimal, ByVal LotsPrice As Decimal, ByVal lots As Decimal, ByVal idt As DataTable) As Decimal
        Dim Ri As Integer = GetProductIndex(cur)
        Return GetInterest(Ri, buyorsell, price, LotsPrice, lots, idt)
    End Function
    ''' <summary>
    ''' Takes product, side, price, LotsPrice and NonSettledLots from a transaction row, so only the
    ''' still-open lots accrue interest.
    ''' </summary>
    Public Function GetInterest(ByVal dr As DataRow, ByVal Interest As DataTable) As Decimal
        Dim Ri As Integer = GetProductIndex(dr(FXSO.Transaction.Product.Alias))

        Return GetInterest(Ri, dr(FXSO.Transaction.BuyorSell.Alias), dr(FXSO.Transaction.Price.Alias), dr(FXSO.Transaction.LotsPrice.Alias), dr(FXSO.Transaction.NonSettledLots.Alias), Interest)
    End Function
    ''' <summary>
    ''' Resolves the interest table by group name first. An empty name needs a single interest
    ''' table.
    ''' </summary>
    Public Function GetInterest(ByVal dr As DataRow, ByVal Interest As String) As Decimal
        Return GetInterest(dr, GetInterestGroup(Interest))
    End Function

    ''' <summary>
    ''' Scans by ProductName from the top, so the first matching row wins when names repeat.
    ''' </summary>
    Public Function GetProductIndex(ByVal cur As String) As Integer
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            For di As Integer = 0 To dt.Rows.Count - 1
                If dt.Rows(di)(FXSO.Product.ProductName.Alias) = cur Then Return di
            Next
            ' Returned when no row matches. Callers pass the result straight into dt.Rows or
            ' DigitNum, where -1 throws, so an unknown name surfaces as an exception there.
            Return -1
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function

    ''' <summary>
    ''' Profit and loss of an open position valued at the product's LastDealPrice: the point
    ''' difference from the deal price, times the open lots, times the value of one point.
    ''' </summary>
    Public Function GetPandLDirectlyFromLastDeal(ByVal dr As DataRow) As Decimal
        Dim Ri As Integer = GetProductIndex(dr(FXSO.Transaction.Product.Alias))
        Dim Lots As Decimal
        Dim LastDealPrice As Decimal = GetPriceForLastDeal(dr(FXSO.Transaction.Product.Alias))
        ' LastDealPrice also serves as AssisstPrice, so an indirect product without a cross
        ' product converts by the same price it is valued at.
        Lots = GetLotValueSpecial(Ri, LastDealPrice)

        Dim Pandl As Decimal
        ' A buy gains when the valuation price is above the deal price; a sell negates the lots,
        ' so it gains when the price is below. Buying 2 lots at 1.2300, valued at 1.2345 with
        ' Digit 4 and 10 per point, gives 45 * 2 * 10 = 900.
        If dr(FXSO.Transaction.BuyorSell.Alias) Then '买入
            Pandl = Different(Ri, LastDealPrice, dr(FXSO.Transaction.Price.Alias)) * dr(FXSO.Transaction.NonSettledLots.Alias) * Lots
        Else
            Pandl = Different(Ri, LastDealPrice, dr(FXSO.Transaction.Price.Alias)) * -dr(FXSO.Transaction.NonSettledLots.Alias) * Lots
        End If

        ' Rounded up to cents toward positive infinity, so a loss of -12.345 becomes -12.34.
        Return Math.Ceiling(CDbl(Pandl * 100)) / 100
    End Function
    ''' <summary>
    ''' Same P&amp;L formula, valued at the CalculatePrice column, which also feeds the point value.
    ''' </summary>
    Public Function GetPandLDirectlyFromCalculate(ByVal dr As DataRow) As Decimal
        Dim Ri As Integer = GetProductIndex(dr(FXSO.Transaction.Product.Alias))
        Dim Lots As Decimal
        Dim CalculatePrice As Decimal = GetPriceForCalculate(Ri)
        Lots = GetLotValueSpecial(Ri, CalculatePrice)

        Dim Pandl As Decimal
        If dr(FXSO.Transaction.BuyorSell.Alias) Then '买入
            Pandl = Different(Ri, CalculatePrice, dr(FXSO.Transaction.Price.Alias)) * dr(FXSO.Transaction.NonSettledLots.Alias) * Lots
        Else
            Pandl = Different(Ri, CalculatePrice, dr(FXSO.Transaction.Price.Alias)) * -dr(FXSO.Transaction.NonSettledLots.Alias) * Lots
        End If

        Return Math.Ceiling(CDbl(Pandl * 100)) / 100
    End Function

    ''' <summary>
    ''' P&amp;L valued at the price the position would close at in group table ps: a buy closes at
    ''' the sell quote and a sell at the buy quote, both with markups and spread.
    ''' </summary>
    Public Function GetPandLFromMarket(ByVal dr As DataRow, ByVal ps As DataTable) As Decimal
        Dim Ri As Integer = GetProductIndex(dr(FXSO.Transaction.Product.Alias))
        Dim Lots As Decimal
        ' Not BuyorSell flips the side, so a long position is valued at the lower sell quote.
        Dim Price As Decimal = GetBuySellPrice(Ri, Not dr(FXSO.Transaction.BuyorSell.Alias), ps)
        Lots = GetLotValueSpecial(Ri, Price)

        Dim Pandl As Decimal
        If dr(FXSO.Transaction.BuyorSell.Alias) Then '买入
            Pandl = Different(Ri, Price, dr(FXSO.Transaction.Price.Alias)) * dr(FXSO.Transaction.NonSettledLots.Alias) * Lots
        Else
            Pandl = Different(Ri, Price, dr(FXSO.Transaction.Price.Alias)) * -dr(FXSO.Transaction.NonSettledLots.Alias) * Lots
        End If

        Return Math.Ceiling(CDbl(Pandl * 100)) / 100
    End Function
    ''' <summary>
    ''' Group-name overload; in server mode an unknown name makes GetGroup(String) return Nothing.
    ''' </summary>
    Public Function GetPandLFromMarket(ByVal dr As DataRow, ByVal ps As String) As Decimal
        Return GetPandLFromMarket(dr, GetGroup(ps))
    End Function
#Region "Get Group"
    ''' <summary>
    ''' Client-mode accessor for the group table given to the public constructor. It throws in
    ''' server mode, where that table is never set.
    ''' </summary>
    Public Function GetGroup() As DataTable
        If UserProductSettingDT Is Nothing Then Throw New Exception("you should not use this function if you did not give the UserProductSettingDT when construct")
        Return UserProductSettingDT
    End Function
    ''' <summary>
    ''' An empty name falls back to the client's own table. A client-mode instance answers only for
    ''' its own group and throws for any other name. Otherwise the name is looked up in
    ''' GroupSettingName and the paired table is returned.
    ''' </summary>
    Public Function GetGroup(ByVal UserGroup As String) As DataTable
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            If UserGroup = "" Then Return GetGroup()
            If UserProductSettingDT IsNot Nothing Then
                ' Compares against the GroupName column of the single client row; GetClientDR()
                ' throws if ClientDT has more than one row.
                If GetClientDR()(FXSO.clientUser.GroupName.Alias) <> UserGroup Then Throw New Exception("you should not use this function if you already give the UserProductSettingDT when construct")
                Return UserProductSettingDT
            End If

            For p As Integer = 0 To GroupSettingDT.Length - 1
                If UserGroup = GroupSettingName(p) Then
                    Return GroupSettingDT(p)
                End If
            Next
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
        ' Reached when no group has that name: the caller gets Nothing.
        Return Nothing
    End Function
#End Region
    ''' <summary>
    ''' Plain group TimeOut for a named group, without the special-case addition that GetTimeOut
    ''' applies.
    ''' </summary>
    Public Function GetGroupTimeout(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.TimeOut.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Private helper for GetClientAutoAcceptDealLots, which compares this group value with the
    ''' client's own value.
    ''' </summary>
    Private Function GetGroupAutoAcceptDealLots(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Decimal
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.AutoAcceptDealLots.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' The GetGroupAllow readers each resolve the named group and return a Boolean column of the
    ''' product's row. They throw through ProductIndexToGroupIndex when the group lacks the product.
    ''' </summary>
    Public Function GetGroupAllowOneDayLimitOrder(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Boolean
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.AllowOneDayLimitOrder.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetGroupAllowOneWeekLimitOrder(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Boolean
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.AllowOneWeekLimitOrder.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetGroupAllowLimitOrder(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Boolean
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.AllowLimitOrder.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetGroupAllowAdvancedLimitOrder(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Boolean
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.AllowAdvancedLimitOrder.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetGroupAllowPositionLock(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Boolean
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.AllowPositionLock.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function

    ''' <summary>
    ''' Private helper for GetClientLotsMultiplier, which returns the larger of this value and the
    ''' client's multiplier.
    ''' </summary>
    Private Function GetGroupLotsMultiplier(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Decimal
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.LotsMultiplier.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Private helper for GetClientMaxLots, which returns the smaller of this value and the
    ''' client's limit.
    ''' </summary>
    Private Function GetGroupMaxLotsPerDeal(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Decimal
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.MaxLotsPerDeal.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Used by GetMinLots; unlike the maximum, the minimum comes from the group alone.
    ''' </summary>
    Public Function GetGroupMinLotsPerDeal(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Decimal
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.MinLotsPerDeal.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Returned as stored; the minimum range below is instead built from the product value plus a
    ''' group markup.
    ''' </summary>
    Public Function GetGroupLimitOrderMaxAcceptRange(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.LimitOrderMaxAcceptRange.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Adds the group markup to the product's base range: a product LimitOrderMinAcceptRange of 10
    ''' with a group markup of 5 gives 15, and a negative markup narrows it.
    ''' </summary>
    Public Function GetGroupLimitOrderMinAcceptRange(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Dim GroupMarkup As Integer = PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.LimitOrderMinAcceptRangeMarkUp.Alias)
            Return dt.Rows(ProductIndex)(FXSO.Product.LimitOrderMinAcceptRange.Alias) + GroupMarkup
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Same product-plus-group-markup rule as the minimum limit order range, applied to
    ''' StopLimitAcceptRange.
    ''' </summary>
    Public Function GetGroupStopLimitAcceptRange(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Dim GroupMarkup As Integer = PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.StopLimitAcceptRangeMarkUp.Alias)
            Return dt.Rows(ProductIndex)(FXSO.Product.StopLimitAcceptRange.Alias) + GroupMarkup
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function

    ''' <summary>
    ''' Margin per lot for a named group, read as an Integer from the group's row for the product.
    ''' </summary>
    Public Function GetGroupMarginRequiredPerLot(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.MarginRequiredPerLot.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Overload for a group table the caller already holds; it still takes the group lock while
    ''' reading it.
    ''' </summary>
    Public Function GetGroupMarginRequiredPerLot(ByVal UserGroup As DataTable, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return UserGroup.Rows(ProductIndexToGroupIndex(ProductIndex, UserGroup))(FXSO.GroupSetting.MarginRequiredPerLot.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function

    ''' <summary>
    ''' Margin per locked lot, with the same name and table overloads as the per-lot margin.
    ''' </summary>
    Public Function GetGroupMarginRequiredPerLockLot(ByVal UserGroup As String, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup(UserGroup)
            Return PS.Rows(ProductIndexToGroupIndex(ProductIndex, PS))(FXSO.GroupSetting.MarginRequiredPerLockLot.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetGroupMarginRequiredPerLockLot(ByVal UserGroup As DataTable, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return UserGroup.Rows(ProductIndexToGroupIndex(ProductIndex, UserGroup))(FXSO.GroupSetting.MarginRequiredPerLockLot.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Returns the group markup alone, without the product and special-case markups that
    ''' AddMarkupPrice adds on top.
    ''' </summary>
    Public Function GetGroupMarkup(ByVal UserGroup As DataTable, ByVal ProductIndex As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return UserGroup.Rows(ProductIndexToGroupIndex(ProductIndex, UserGroup))(FXSO.GroupSetting.MarkUp.Alias)
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Checks, without throwing, that the group table has a row for the product, matched by product
    ''' name as in ProductIndexToGroupIndex.
    ''' </summary>
    Public Function GetGroupProductAvaliable(ByVal UserGroup As DataTable, ByVal ProductIndex As Integer) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        ' The name is read under the price lock, which is released before the group lock is taken,
        ' so the two are never held together here.
        Dim ProductName As String
        Try
            ProductName = dt.Rows(ProductIndex)(FXSO.Product.ProductName.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try

        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            With UserGroup
                For p As Integer = 0 To .Rows.Count - 1
                    If .Rows(p)(FXSO.GroupSetting.Product.Alias) = ProductName Then
                        Return True
                    End If
                Next

            End With
            Return False
        Finally
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function

#Region "GetInterestGroup"
    ''' <summary>
    ''' Returns a copy made under the price lock, so the caller can read it without locking and its
    ''' changes do not reach dt.
    ''' </summary>
    Public Function GetPriceDataTable() As DataTable
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Copy
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Works only with a single interest table: with more than one it throws, and with none the (0)
    ''' index throws.
    ''' </summary>
    Public Function GetInterestGroup() As DataTable
        If InterestGroupDT.Length > 1 Then
            Throw New Exception("you should not use this function if you give the InterestGroupDT Larger Then one when construct")
        End If

        Return InterestGroupDT(0)
    End Function
    ''' <summary>
    ''' An empty name falls back to the single-table case. Otherwise the name is matched in
    ''' InterestGroupName and the paired table is returned.
    ''' </summary>
    Public Function GetInterestGroup(ByVal InterestGroup As String) As DataTable
        InterestGroupRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            If InterestGroup = "" Then Return GetInterestGroup()

            For p As Integer = 0 To InterestGroupDT.Length - 1
                If InterestGroupName(p) = InterestGroup Then
                    Return InterestGroupDT(p)
                End If
            Next
            Throw New Exception("Interest Group Not Found")
        Finally
            InterestGroupRWL.ReleaseReaderLock()
        End Try
    End Function
#End Region

#Region "Get Group Setting For Current Group"

    ''' <summary>
    ''' Returns the Safe value for the client's own group plus, when special-case groups are on, the
    ''' Safe of each matching special-case entry. The system lock is taken inside GetValue after the
    ''' group and special-case locks.
    ''' </summary>
    Public Function GetSafe(ByVal cur As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup()
            Dim Value As Integer = PS.Rows(ProductIndexToGroupIndex(cur, PS))(FXSO.GroupSetting.Safe.Alias)

            If Not NotUseSpecialCaseGroup Then
                Dim ns As String = NowSpecialCaseGroup
                For p As Integer = 0 To SpecialCaseGroupSettingName.Length - 1
                    If ns = SpecialCaseGroupSettingName(p) Then
                        Value += SpecialCaseGroupSettingDT(p).Rows(ProductIndexToGroupIndex(cur, SpecialCaseGroupSettingDT(p)))(FXSO.SpecialCaseGroupSetting.Safe.Alias)
                    End If
                Next
            End If
            Return Value
        Finally
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Same Safe sum for a group table passed in, so a server-mode instance can use it without
    ''' GetGroup().
    ''' </summary>
    Public Function GetSafe(ByVal cur As Integer, ByVal GT As DataTable) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim Value As Integer = GT.Rows(ProductIndexToGroupIndex(cur, GT))(FXSO.GroupSetting.Safe.Alias)

            If Not NotUseSpecialCaseGroup Then
                Dim ns As String = NowSpecialCaseGroup
                For p As Integer = 0 To SpecialCaseGroupSettingName.Length - 1
                    If ns = SpecialCaseGroupSettingName(p) Then
                        Value += SpecialCaseGroupSettingDT(p).Rows(ProductIndexToGroupIndex(cur, SpecialCaseGroupSettingDT(p)))(FXSO.SpecialCaseGroupSetting.Safe.Alias)
                    End If
                Next
            End If
            Return Value
        Finally
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' TimeOut for the client's own group with the special-case TimeOut added, by the same rules as
    ''' GetSafe.
    ''' </summary>
    Public Function GetTimeOut(ByVal cur As Integer) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim PS As DataTable = GetGroup()
            Dim Value As Integer = PS.Rows(ProductIndexToGroupIndex(cur, PS))(FXSO.GroupSetting.TimeOut.Alias)

            If Not NotUseSpecialCaseGroup Then
                Dim ns As String = NowSpecialCaseGroup
                For p As Integer = 0 To SpecialCaseGroupSettingName.Length - 1
                    If ns = SpecialCaseGroupSettingName(p) Then
                        Value += SpecialCaseGroupSettingDT(p).Rows(ProductIndexToGroupIndex(cur, SpecialCaseGroupSettingDT(p)))(FXSO.SpecialCaseGroupSetting.TimeOut.Alias)
                    End If
                Next
            End If
            Return Value
        Finally
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
    ''' <summary>
    ''' Same TimeOut sum for a group table passed in.
    ''' </summary>
    Public Function GetTimeOut(ByVal cur As Integer, ByVal GT As DataTable) As Integer
        GroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        SpecialCaseGroupSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Dim Value As Integer = GT.Rows(ProductIndexToGroupIndex(cur, GT))(FXSO.GroupSetting.TimeOut.Alias)

            If Not NotUseSpecialCaseGroup Then
                Dim ns As String = NowSpecialCaseGroup
                For p As Integer = 0 To SpecialCaseGroupSettingName.Length - 1
                    If ns = SpecialCaseGroupSettingName(p) Then
                        Value += SpecialCaseGroupSettingDT(p).Rows(ProductIndexToGroupIndex(cur, SpecialCaseGroupSettingDT(p)))(FXSO.SpecialCaseGroupSetting.TimeOut.Alias)
                    End If
                Next
            End If
            Return Value
        Finally
            SpecialCaseGroupSettingRWL.ReleaseReaderLock()
            GroupSettingRWL.ReleaseReaderLock()
        End Try
    End Function
#End Region

#Region "Product"
    ''' <summary>
    ''' Product-level settings read straight from dt by name. An unknown name makes GetProductIndex
    ''' return -1, and the row read throws.
    ''' </summary>
    Public Function GetProductMarkUp(ByVal cur As String) As Integer
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.MarkUp.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function

    Public Function GetProductAllowDeal(ByVal cur As String) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.AllowDeal.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductBackOfficeAllowDeal(ByVal cur As String) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.BackOfficeAllowDeal.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAutoAcceptDealLots(ByVal cur As String) As Decimal
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.AutoAcceptDealLots.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowPositionLock(ByVal cur As String) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.AllowPositionLock.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowLimitOrder(ByVal cur As String) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.AllowLimitOrder.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowAdvancedLimitOrder(ByVal cur As String) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.AllowAdvancedLimitOrder.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowOneDayLimitOrder(ByVal cur As String) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.AllowOneDayLimitOrder.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowOneWeekLimitOrder(ByVal cur As String) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.AllowOneWeekLimitOrder.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductDealAcceptRange(ByVal cur As String) As Integer
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(GetProductIndex(cur))(FXSO.Product.DealAcceptRange.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function

    ''' <summary>
    ''' Index overloads of the product settings above; they read the row directly without a name
    ''' scan.
    ''' </summary>
    Public Function GetProductAllowDeal(ByVal cur As Integer) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.AllowDeal.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductBackOfficeAllowDeal(ByVal cur As Integer) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.BackOfficeAllowDeal.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowPositionLock(ByVal cur As Integer) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.AllowPositionLock.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowLimitOrder(ByVal cur As Integer) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.AllowLimitOrder.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowAdvancedLimitOrder(ByVal cur As Integer) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.AllowAdvancedLimitOrder.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowOneDayLimitOrder(ByVal cur As Integer) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.AllowOneDayLimitOrder.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductAllowOneWeekLimitOrder(ByVal cur As Integer) As Boolean
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.AllowOneWeekLimitOrder.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
    Public Function GetProductDealAcceptRange(ByVal cur As Integer) As Integer
        PriceRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return dt.Rows(cur)(FXSO.Product.DealAcceptRange.Alias)
        Finally
            PriceRWL.ReleaseReaderLock()
        End Try
    End Function
#End Region

    ''' <summary>
    ''' FXSO.SystemSetting.GetValue returns an untyped value, and each property converts it to its
    ''' own declared type.
    ''' </summary>
    Private Function GetValue(ByVal s As String)
        ' Reads under the system lock. A caller already holding it, as CalculatePrice does, takes
        ' it again on the same thread.
        SystemSettingRWL.AcquireReaderLock(Timeout.Infinite)
        Try
            Return FXSO.SystemSetting.GetValue(s, SystemSettingDT)
        Finally
            SystemSettingRWL.ReleaseReaderLock()
        End Try
    End Function
#Region "System Setting"
    ''' <summary>
    ''' Each property calls GetValue on every access, and this class keeps no copy of the value.
    ''' </summary>
    Public ReadOnly Property LotsAutoAccept() As Decimal
        Get
            Return GetValue("LotsAutoAccept")
        End Get
    End Property
    Public ReadOnly Property DontDealDiff() As Integer
        Get
            Return GetValue("DontDealDiff")
        End Get
    End Property
    Public ReadOnly Property LimitOrderHintsValue1() As Integer
        Get
            Return GetValue("LimitOrderHintsValue")
        End Get
    End Property
    Public ReadOnly Property LimitOrderStopHintsValue() As Integer
        Get
            Return GetValue("LimitOrderStopHintsValue")
        End Get
    End Property
    Public ReadOnly Property LimitOrderAlertValue() As Integer
        Get
            Return GetValue("LimitOrderAlertValue")
        End Get
    End Property
    Public ReadOnly Property AlertLots() As Decimal
        Get
            Return GetValue("AlertLots")
        End Get
    End Property
    Public ReadOnly Property AutoDealLimitOrder() As Boolean
        Get
            Return GetValue("AutoDealLimitOrder")
        End Get
    End Property
    Public ReadOnly Property QuoteMethod() As QuoteEnum
        Get
            Return GetValue("QuoteMethod")
        End Get
    End Property
    ''' <summary>
    ''' Reads the UseSelfGroup key. True turns off the special-case spread, markup, Safe and TimeOut
    ''' additions.
    ''' </summary>
    Public ReadOnly Property NotUseSpecialCaseGroup() As Boolean
        Get
            Return GetValue("UseSelfGroup")
        End Get
    End Property
    ''' <summary>
    ''' Name of the special-case group that applies when NotUseSpecialCaseGroup is False; it is
    ''' matched against SpecialCaseGroupSettingName.
    ''' </summary>
    Public ReadOnly Property NowSpecialCaseGroup() As String
        Get
            Return GetValue("NowGroupIfNotSelf")
        End Get
    End Property
    Public ReadOnly Property DefaultGroup() As String
        Get
            Return GetValue("DefaultGroup")
        End Get
    End Property
    Public ReadOnly Property AlertPoints() As Integer
        Get
            Return GetValue("AlertPoints")
        End Get
    End Property
    Public ReadOnly Property DealLimitPerDeal1() As Integer
        Get
            Return GetValue("DealLimitPerDeal")
        End Get
    End Property
    ''' <summary>
    ''' Formats SystemDate as yyyy-MM-dd with the same GetDateCalendarFormat used to parse it.
    ''' </summary>
    Public ReadOnly Property SystemDateS() As String
        Get
            Return SystemDate.ToString("yyyy-MM-dd", GetDateCalendarFormat)
        End Get
    End Property
    ''' <summary>
    ''' Parsed from the SystemDate setting on each access; GetInterest uses its day of week for the
    ''' Friday rule.
    ''' </summary>
    Public ReadOnly Property SystemDate() As DateTime
        Get
            Return DateTime.Parse(GetValue("SystemDate"), GetDateCalendarFormat)
        End Get
    End Property
    Public ReadOnly Property AdvanceLimitOrderAvaliable() As Boolean
        Get
            Return GetValue("AdvanceLimitOrderAvaliable")
        End Get
    End Property
    Public ReadOnly Property LimitOrderAvaliable() As Boolean
        Get
            Return GetValue("LimitOrderAvaliable")
        End Get
    End Property
    Public ReadOnly Property OneDayLimitOrderAvaliable() As Boolean
        Get
            Return GetValue("OneDayLimitOrderAvaliable")
        End Get
    End Property
    Public ReadOnly Property OneWeekLimitOrderAvaliable() As Boolean
        Get
            Return GetValue("OneWeekLimitOrderAvaliable")
        End Get
    End Property
    Public ReadOnly Property AutoDeleteOneDayLimitOrder() As Boolean
        Get
            Return GetValue("AutoDeleteOneDayLimitOrder")
        End Get
    End Property
    Public ReadOnly Property AutoDeleteOneWeekLimitOrder() As Boolean
        Get
            Return GetValue("AutoDeleteOneWeekLimitOrder")
        End Get
    End Property
    Public ReadOnly Property AutoCutMargin() As Boolean
        Get
            Return GetValue("AutoCutMargin")
        End Get
    End Property
    ''' <summary>
    ''' Parsed with the same format provider as SystemDate.
    ''' </summary>
    Public ReadOnly Property ReportDayBegin() As DateTime
        Get
            Return DateTime.Parse(GetValue("ReportDayBegin"), GetDateCalendarFormat)
        End Get
    End Property
#End Region

#Region "ClientUser"
    ''' <summary>
    ''' Returns the larger of the group LotsMultiplier and the client's own. With no username, it
    ''' uses the single client row and the client's own group table.
    ''' </summary>
    Public Function GetClientLotsMultiplier(ByVal ProductIndex As Integer, Optional ByVal username As String = "") As Decimal
        Dim Value1 As Decimal, Value2 As Decimal
        If username = "" Then
            Value1 = GetGroupLotsMultiplier("", ProductIndex)
            Value2 = GetClientDR()(FXSO.clientUser.LotsMultiplier.Alias)
        Else
            Dim DR As DataRow = GetClientDR(username)
            Value1 = GetGroupLotsMultiplier(DR(FXSO.clientUser.GroupName.Alias), ProductIndex)
            Value2 = DR(FXSO.clientUser.LotsMultiplier.Alias)
        End If
        If Value1 > Value2 Then Return Value1
        Return Value2
    End Function
    ''' <summary>
    ''' Returns the smaller of the group AutoAcceptDealLots and the client's LotsAutoAccept, so
    ''' either setting can lower the automatic acceptance limit.
    ''' </summary>
    Public Function GetClientAutoAcceptDealLots(ByVal ProductIndex As Integer, Optional ByVal username As String = "") As Decimal
        Dim Value1 As Decimal, Value2 As Decimal
        If username = "" Then
            Value1 = GetGroupAutoAcceptDealLots("", ProductIndex)
            Value2 = GetClientDR()(FXSO.clientUser.LotsAutoAccept.Alias)
        Else
            Dim DR As DataRow = GetClientDR(username)
            ' Looks the client up again by name rather than reusing DR; both lookups give the same
            ' row.
            Value1 = GetGroupAutoAcceptDealLots(GetClientDR(username)(FXSO.clientUser.GroupName.Alias), ProductIndex)
            Value2 = DR(FXSO.clientUser.LotsAutoAccept.Alias)
        End If
        If Value1 < Value2 Then Return Value1
        Return Value2
    End Function
    ''' <summary>
    ''' Returns the smaller of the group and client MaxLotsPerDeal: a group limit of 50 and a client
    ''' limit of 20 give 20.
    ''' </summary>
    Public Function GetClientMaxLots(ByVal ProductIndex As Integer, Optional ByVal username As String = "") As Decimal
        Dim Value1 As Decimal, Value2 As Decimal
        If username = "" Then
            Value1 = GetGroupMaxLotsPerDeal("", ProductIndex)
            Value2 = GetClientDR()(FXSO.clientUser.MaxLotsPerDeal.Alias)
        Else
            Dim DR As DataRow = GetClientDR(username)
            Value1 = GetGroupMaxLotsPerDeal(DR(FXSO.clientUser.GroupName.Alias), ProductIndex)
            Value2 = DR(FXSO.clientUser.MaxLotsPerDeal.Alias)
        End If
        If Value1 > Value2 Then Return Value2
        Return Value1
    End Function
    ''' <summary>
    ''' Minimum lots come from the group only; a username just selects which group.
    ''' </summary>
    Public Function GetMinLots(ByVal ProductIndex As Integer, Optional ByVal username As String = "") As Decimal
        If username = "" Then
            Return GetGroupMinLotsPerDeal("", ProductIndex)
        Else
            Return GetGroupMinLotsPerDeal(GetClientDR(username)(FXSO.clientUser.GroupName.Alias), ProductIndex)
        End If
    End Function
    ''' <summary>
    ''' With no username, the table must hold one row. With a username, the rows are scanned for a
    ''' matching User_id under the client lock.
    ''' </summary>
    Public Function GetClientDR(Optional ByVal username As String = "") As DataRow
        If username = "" Then
            ' More than one row without a name throws; an empty table makes Rows(0) throw instead.
            If ClientDT.Rows.Count > 1 Then Throw New Exception("Please Provide the username if you give the ClientDT rows size Larger Then one when construct")
            Return ClientDT.Rows(0)
        Else
            ClientRWL.AcquireReaderLock(Timeout.Infinite)
            Try
                For i As Integer = 0 To ClientDT.Rows.Count - 1
                    ' Returns from inside Try, so the Finally block still releases the client
                    ' lock.
                    If ClientDT.Rows(i)(FXSO.clientUser.User_id.Alias) = username Then Return ClientDT.Rows(i)
                Next
            Finally
                ClientRWL.ReleaseReaderLock()
            End Try
            ' Thrown after the lock is released, when no row matches.
            Throw New Exception("Client Not Found")
        End If
    End Function

#End Region

End Class
