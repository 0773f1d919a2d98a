' Declares database tables on the QuabeTec ISTable base, and one ISystem that owns them. Each
' table class declares its columns as ISString, ISNumber, ISBoolean, ISDateTime or enum field
' objects. Each field takes its caption from SF.LW and gets the table as its owner. Each
' constructor passes its caption and the owning system to the base class. It then registers any
' foreign tables through CTC and finishes with GiveFieldNameAndAlias, ActivateTables and
' ActivateFields, in that order. Some SampleRecord overrides seed demo rows through a connection,
' but only when BeforeSC.DeliverVersion is false. FXS constructs one instance of each table and
' passes itself as the owning system.
Imports FXClientUDLL.QuabeTec

''' <summary>
''' One row per client account. It holds the client's group, interest group, agent, commission
''' settings, running balance figures, trade-size settings and contact details.
''' </summary>
Public Class ClientUser
    Inherits QuabeTec.ISTable
    ''' <summary>
    ''' User_id is the only field in this class built with a True in the fifth argument.
    ''' ClientUserTemplate.TemplateName and DealerUser.User_id are built the same way.
    ''' </summary>
    Public User_id As New QuabeTec.ISString(SF.LW.User_id(SF.LW.L), Me, "", False, True, False, True)
    Public Password As New QuabeTec.ISString(SF.LW.Password(SF.LW.L), Me, "", False, False, True, True)
    Public ClientName As New QuabeTec.ISString(SF.LW.ClientName(SF.LW.L), Me, "", False, False, True, True)
    Public GroupName As New QuabeTec.ISString(SF.LW.GroupName(SF.LW.L), Me, "", False, False, True, True)
    Public InterestGroupName As New QuabeTec.ISString(SF.LW.InterestGroupName(SF.LW.L), Me, "", False, False, True, True)
    Public Agent As New QuabeTec.ISString(SF.LW.Agent(SF.LW.L), Me, "", False, False, True, True)
    ''' <summary>
    ''' Every numeric field from here to MaxLotsPerDeal has the DecimalNumber type and the default
    ''' "0", unless its own line shows something else.
    ''' </summary>
    Public CutLossPercent As New QuabeTec.ISNumber(SF.LW.CutLossPercent(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public TradingLimit As New QuabeTec.ISNumber(SF.LW.TradingLimit(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public DayCommission As New QuabeTec.ISNumber(SF.LW.DayCommission(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public NightCommission As New QuabeTec.ISNumber(SF.LW.NightCommission(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public IsSupend As New QuabeTec.ISBoolean(SF.LW.IsSupend(SF.LW.L), Me, "", False, False)
    ''' <summary>
    ''' CommissionMarkUp is the one IntegerNumber field in this table, so it is not stored as a
    ''' decimal like the other commission figures.
    ''' </summary>
    Public CommissionMarkUp As New QuabeTec.ISNumber(SF.LW.CommissionMarkUp(SF.LW.L), Me, QuabeTec.NumberType.IntegerNumber, True, "0", False, False, False, False)

    ''' <summary>
    ''' PreBalance through MarginRequired are account balance figures. In this table they are plain
    ''' columns: no code here computes or updates them.
    ''' </summary>
    Public PreBalance As New QuabeTec.ISNumber(SF.LW.PreBalance(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public InDeposit As New QuabeTec.ISNumber(SF.LW.InDeposit(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public OutDeposit As New QuabeTec.ISNumber(SF.LW.OutDeposit(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public NetAdjust As New QuabeTec.ISNumber(SF.LW.NetAdjust(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public PandL As New QuabeTec.ISNumber(SF.LW.PandL(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public DayCommissionValue As New QuabeTec.ISNumber(SF.LW.DayCommissionValue(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public NightCommissionValue As New QuabeTec.ISNumber(SF.LW.NightCommissionValue(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public MarginRequired As New QuabeTec.ISNumber(SF.LW.MarginRequired(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)

    Public ProductAvaliableGroupName As New QuabeTec.ISString(SF.LW.ProductAvaliableGroupName(SF.LW.L), Me, "", False, False, True, True)
    Public SettingDealLots As New QuabeTec.ISNumber(SF.LW.SettingDealLots(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    ''' <summary>
    ''' SettingDealType uses the ISEnumAutoNewPliq field type instead of the QuabeTec field classes.
    ''' It gets only a caption and its owner table.
    ''' </summary>
    Public SettingDealType As New ISEnumAutoNewPliq(SF.LW.SettingDealType(SF.LW.L), Me)
    Public SettingLimitLots As New QuabeTec.ISNumber(SF.LW.SettingLimitLots(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public SettingLimitType As New QuabeTec.ISNumber(SF.LW.SettingLimitType(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    ''' <summary>
    ''' New rows start with this flag set to "true". The other ISBoolean fields in ClientUser
    ''' default to "".
    ''' </summary>
    Public SettingLimitBuyOrSell As New QuabeTec.ISBoolean(SF.LW.SettingLimitBuyOrSell(SF.LW.L), Me, "true", False, False)
    '--------------
    Public Country As New QuabeTec.ISString(SF.LW.Country(SF.LW.L), Me, "", False, False, True, True)
    Public City As New QuabeTec.ISString(SF.LW.City(SF.LW.L), Me, "", False, False, True, True)
    Public State As New QuabeTec.ISString(SF.LW.State(SF.LW.L), Me, "", False, False, True, True)
    Public ZipCode As New QuabeTec.ISString(SF.LW.ZipCode(SF.LW.L), Me, "", False, False, True, True)
    Public Address As New QuabeTec.ISString(SF.LW.Address(SF.LW.L), Me, "", False, False, True, True)
    Public Phone As New QuabeTec.ISString(SF.LW.Phone(SF.LW.L), Me, "", False, False, True, True)
    Public Email As New QuabeTec.ISString(SF.LW.Email(SF.LW.L), Me, "", False, False, True, True)
    '----
    Public LotsMultiplier As New QuabeTec.ISNumber(SF.LW.LotsMultiplier(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, False, "0", False, False, False, False)
    Public LotsAutoAccept As New QuabeTec.ISNumber(SF.LW.LotsAutoAccept(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public LimitOrderAutoAccept As New QuabeTec.ISNumber(SF.LW.LimitOrderAutoAccept(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public MaxLotsPerDeal As New QuabeTec.ISNumber(SF.LW.MaxLotsPerDeal(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, False, "30", False, False, False, False)
    '-----------
    Public ForeignGroup As New Group_(Nothing)
    Public ForeignInterestGroup As New InterestGroup(Nothing)
    Public ForeignAgent As New Agent(Nothing)
    Public ForeignProductAvaliableGroup As ProductAvaliableGroup
    ''' <summary>
    ''' The body is empty, so seeding this table inserts no demo client rows.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As QuabeTec.ISConnection)
    End Sub
    ''' <summary>
    ''' Foreign tables must be registered before GiveFieldNameAndAlias and the two Activate calls
    ''' run. Every constructor in this file follows that order.
    ''' </summary>
    Public Sub New(Optional ByVal L As QuabeTec.ISystem = Nothing)
        MyBase.New(SF.LW.ClientUser(SF.LW.L), L)
        ' Links GroupName to the Group_ table. The next two lines link InterestGroupName and Agent
        ' to their tables in the same way.
        CTC(Me).AddForeignTable(ForeignGroup, New QuabeTec.ISField() {GroupName}, False, False)
        CTC(Me).AddForeignTable(ForeignInterestGroup, New QuabeTec.ISField() {InterestGroupName}, False, False)
        CTC(Me).AddForeignTable(ForeignAgent, New QuabeTec.ISField() {Agent}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class
''' <summary>
''' An enum-valued string field. It chooses how margin is worked out: a per-user margin, user
''' leverage, or the product's own margin.
''' </summary>
Public Class ISEnumMarginRequiredType
    Inherits ISEnumStringWithLW

    Public Enum MarginRequiredType
        UserMarginRequired = 0
        UserLeverage = 1
        ProductMarginRequired = 2
    End Enum

    Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable)
        ' The default is the name "UserMarginRequired", taken from ToString. The three label
        ' arrays are in the same order as enum values 0, 1 and 2, so index n labels value n.
        MyBase.New(myCaptionname, aISTable, MarginRequiredType.UserMarginRequired.ToString, GetType(MarginRequiredType), New String()() {SF.LW.UserMarginRequired, SF.LW.UserLeverage, SF.LW.ProductMarginRequired})
    End Sub
    ''' <summary>
    ''' Hides the base EnumValue with a typed version. For example, setting UserLeverage stores
    ''' EnumIntegerValue = 1, and reading 2 back gives ProductMarginRequired. CType does no range
    ''' check, so a stored integer outside 0 to 2 comes back as an unnamed enum value and raises no
    ''' error.
    ''' </summary>
    Public Shadows Property EnumValue() As MarginRequiredType
        Get
            Return CType(Me.EnumIntegerValue, MarginRequiredType)
        End Get
        Set(ByVal value As MarginRequiredType)
            Me.EnumIntegerValue = CInt(value)
        End Set
    End Property
End Class
''' <summary>
''' Holds the default settings for a new client: group, commissions, lot limits, margin mode,
''' leverage and which limit orders are allowed.
''' </summary>
Public Class ClientUserTemplate
    Inherits QuabeTec.ISTable

    Public TemplateName As New QuabeTec.ISString(SF.LW.TemplateName(SF.LW.L), Me, "", False, True, False, True)
    Public GroupName As New QuabeTec.ISString(SF.LW.GroupName(SF.LW.L), Me, "", False, False, True, True)
    Public InterestGroupName As New QuabeTec.ISString(SF.LW.InterestGroupName(SF.LW.L), Me, "", False, False, True, True)
    Public CutLossPercent As New QuabeTec.ISNumber(SF.LW.CutLossPercent(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public Agent As New QuabeTec.ISString(SF.LW.Agent(SF.LW.L), Me, "", False, False, True, True)
    Public TradingLimit As New QuabeTec.ISNumber(SF.LW.TradingLimit(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public DayCommission As New QuabeTec.ISNumber(SF.LW.DayCommission(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public NightCommission As New QuabeTec.ISNumber(SF.LW.NightCommission(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public IsSupend As New QuabeTec.ISBoolean(SF.LW.IsSupend(SF.LW.L), Me, "", False, False)
    Public CommissionMarkUp As New QuabeTec.ISNumber(SF.LW.CommissionMarkUp(SF.LW.L), Me, QuabeTec.NumberType.IntegerNumber, True, "0", False, False, False, False)

    '----
    Public LotsMultiplier As New QuabeTec.ISNumber(SF.LW.LotsMultiplier(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, False, "0.1", False, False, False, False)
    Public MaxLotsPerDeal As New QuabeTec.ISNumber(SF.LW.MaxLotsPerDeal(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, False, "30", False, False, False, False)
    Public MinLotsPerDeal As New QuabeTec.ISNumber(SF.LW.MinLotsPerDeal(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, False, "0.1", False, False, False, False)
    Public MarginRequiredType As New ISEnumMarginRequiredType(SF.LW.MarginRequiredType(SF.LW.L), Me)
    Public MarginRequiredPerLot As New QuabeTec.ISNumber(SF.LW.MarginRequiredPerLot(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, False, "1000", False, False, False, False)
    Public Leverage As New QuabeTec.ISNumber(SF.LW.Leverage(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, False, "100", False, False, False, False)
    Public AllowPositionLock As New QuabeTec.ISBoolean(SF.LW.AllowPositionLock(SF.LW.L), Me, "true", False, False)
    Public AllowOneDayLimitOrder As New QuabeTec.ISBoolean(SF.LW.AllowOneDayLimitOrder(SF.LW.L), Me, "true", False, False)
    Public AllowOneWeekLimitOrder As New QuabeTec.ISBoolean(SF.LW.AllowOneWeekLimitOrder(SF.LW.L), Me, "true", False, False)
    ''' <summary>
    ''' ForceDealerConfirm is the only flag in this group that defaults to "false". The three Allow
    ''' flags above it default to "true".
    ''' </summary>
    Public ForceDealerConfirm As New QuabeTec.ISBoolean(SF.LW.ForceDealerConfirm(SF.LW.L), Me, "false", False, False)
    '-----------
    Public ForeignGroup As New Group_(Nothing)
    Public ForeignInterestGroup As New InterestGroup(Nothing)
    Public ForeignAgent As New Agent(Nothing)
    ''' <summary>
    ''' Inserts one "DemoUser" template, unless BeforeSC.DeliverVersion is true. Reset runs first,
    ''' before any field is assigned, so the row is built from fresh inputs.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As QuabeTec.ISConnection)
        If Not BeforeSC.DeliverVersion Then
            CTC(Me).Reset()
            TemplateName.InputString = "DemoUser"
            GroupName.InputString = "5"
            InterestGroupName.InputString = "Normal"
            CutLossPercent.InputString = "0"
            Try
                ' Takes the first row of the Agent query and reads its User_id column by alias. If
                ' the query throws or returns no rows, Rows(0) fails, and the empty Catch leaves
                ' Agent with whatever value it already had. The insert then still goes ahead.
                Agent.InputString = CStr(c.Query(SF.FXSO.Agent, Nothing, Nothing, Nothing, False, Nothing).Rows(0)(SF.FXSO.Agent.User_id.Alias))
            Catch ex As Exception

            End Try
            TradingLimit.InputString = "30"
            DayCommission.InputString = "50"
            NightCommission.InputString = "50"
            IsSupend.InputString = "false"
            CommissionMarkUp.InputString = "1"
            ' Stores enum value 0 through the EnumValue setter of ISEnumMarginRequiredType.
            MarginRequiredType.EnumValue = ISEnumMarginRequiredType.MarginRequiredType.UserMarginRequired
            ' ListError is called on the result of InsertRecord, and the insert is not retried.
            c.InsertRecord(Me).ListError()
        End If
    End Sub
    Public Sub New(Optional ByVal L As QuabeTec.ISystem = Nothing)
        MyBase.New(SF.LW.ClientUserTempate(SF.LW.L), L)
        CTC(Me).AddForeignTable(ForeignGroup, New QuabeTec.ISField() {GroupName}, False, False)
        CTC(Me).AddForeignTable(ForeignInterestGroup, New QuabeTec.ISField() {InterestGroupName}, False, False)
        CTC(Me).AddForeignTable(ForeignAgent, New QuabeTec.ISField() {Agent}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class
''' <summary>
''' A login table for dealers. It holds only an id and a password and has no foreign tables, so the
''' constructor goes straight to the finishing calls.
''' </summary>
Public Class DealerUser
    Inherits QuabeTec.ISTable
    Public User_id As New QuabeTec.ISString(SF.LW.User_id(SF.LW.L), Me, "", False, True, True, True)
    Public Password As New QuabeTec.ISString(SF.LW.Password(SF.LW.L), Me, "", False, False, True, True)
    ''' <summary>
    ''' Exits at once when BeforeSC.DeliverVersion is true. Otherwise it seeds dealer accounts in a
    ''' loop.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As QuabeTec.ISConnection)
        If BeforeSC.DeliverVersion Then Exit Sub
        ' Nine passes reuse the same two field objects, overwriting them and inserting on each
        ' pass. For example, i = 3 gives User_id "Dealer3" and Password "Dealer3p". Trim changes
        ' nothing, because the digits of a positive integer contain no spaces.
        For i As Integer = 1 To 9
            User_id.InputString = "Dealer" + Trim(i.ToString)
            Password.InputString = "Dealer" + Trim(i.ToString) + "p"
            c.InsertRecord(Me).ListError()
        Next
    End Sub
    Public Sub New(Optional ByVal L As QuabeTec.ISystem = Nothing)
        MyBase.New(SF.LW.DealerUser(SF.LW.L), L)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class
''' <summary>
''' A deposit record tied to a client by User_id. It holds an amount, a description, a cancel flag
''' and a system date. DepositNumber is the one LongNumber field in this file.
''' </summary>
Public Class Deposit
    Inherits QuabeTec.ISTable
    Public DepositNumber As New QuabeTec.ISNumber(SF.LW.DepositNumber(SF.LW.L), Me, QuabeTec.NumberType.LongNumber, False, "0", False, True, True, False)
    Public User_id As New QuabeTec.ISString(SF.LW.User_id(SF.LW.L), Me, "", False, False, True, True)
    Public Amount As New QuabeTec.ISNumber(SF.LW.Amount(SF.LW.L), Me, QuabeTec.NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public Description As New QuabeTec.ISString(SF.LW.Description(SF.LW.L), Me, "", False, False, True, True)
    Public IsCancel As New QuabeTec.ISBoolean(SF.LW.IsCancel(SF.LW.L), Me, "", False, False)
    Public SystemDate As New QuabeTec.ISDateTime(SF.LW.SystemDate(SF.LW.L), Me, False, "0", False, False)

    ''' <summary>
    ''' Building this link target builds a whole ClientUser, which in turn builds its own Group_,
    ''' InterestGroup and Agent link targets.
    ''' </summary>
    Public ForeignClientUser As New ClientUser(Nothing)

    Protected Overrides Sub SampleRecord(ByVal c As QuabeTec.ISConnection)
        User_id.InputString = "881"
        Amount.InputString = "100"
        Description.InputString = "asdf"
        SystemDate.InputString = "2007-3-3"
        IsCancel.InputString = "false"
    End Sub
    Public Sub New(Optional ByVal L As QuabeTec.ISystem = Nothing)
        MyBase.New(SF.LW.Deposit(SF.LW.L), L)
        ' Links the deposit's User_id to ClientUser, so a deposit refers to a client row.
        CTC(Me).AddForeignTable(ForeignClientUser, New QuabeTec.ISField() {User_id}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class
''' <summary>
''' The system object. It holds a reference to each table, grouped by the comments into menu and
''' role setup, live trading, settings and history logs.
''' </summary>
Public Class FXS
    Inherits QuabeTec.ISystem
    'Left Menu
    Public Menu As Menu
    Public MenuDetail As MenuDetail
    Public Role As Role
    Public RoleAuthor As RoleAuthor
    Public Staff As Staff
    Public UserAuthor As UserAuthor
    Public Group As Group_
    Public InterestGroup As InterestGroup
    Public InterestRate As InterestRate
    Public SpecialCaseGroup As SpecialCaseGroup
    Public ProductAvaliableGroup As ProductAvaliableGroup
    Public ProductAvaliableGroupSetting As ProductAvaliableGroupSetting
    Public ProductGroup As ProductGroup
    Public ProductPosition As ProductPosition
    Public Agent As Agent
    Public clientUser As ClientUser
    Public ClientUserTemplate As ClientUserTemplate
    Public DealerUser As DealerUser
    '----------------Live Trading----------
    Public Deposit As Deposit
    Public Adjustment As Adjustment
    Public Transaction As Transaction_
    Public TransactionLog As TransactionLog
    Public SettledPosition As SettledPosition
    Public QuoteLog As QuoteLog
    '----------------
    Public LimitOrder As LimitOrder
    Public Product As Product
    Public GroupSetting As GroupSetting
    Public SpecialCaseGroupSetting As SpecialCaseGroupSetting


    Public SystemSetting As SystemSetting


    Public ClientUserHistory As ClientUserHistory
    Public InterestRateHistory As InterestRateHistory
    Public PriceHistory As PriceHistory
    Public TransactionNonSettledHistory As TransactionNonSettledHistory
    Public MessageToClient As MessageToClient
    Public SpecialEventLog As SpecialEventLog
    Public LoginLogoutRecordLog As LoginLogoutRecordLog
    Public MarginCutLots As MarginCutLots

    Public DataGridWidthMemoize As DataGridWidthMemoize
    '----------Late--------------FX OPtion


    Public Sub New(ByVal Deliver As Boolean)
        ' The Deliver flag goes only to the base constructor. Each table is then built with Me as
        ' its system, unlike the Nothing-owned link targets inside the table classes.
        MyBase.New(Deliver)
        Menu = New Menu(Me)
        MenuDetail = New MenuDetail(Me)
        Role = New Role(Me)
        RoleAuthor = New RoleAuthor(Me)
        Staff = New Staff(Me)
        UserAuthor = New UserAuthor(Me)
        Group = New Group_(Me)
        SpecialCaseGroup = New SpecialCaseGroup(Me)
        InterestGroup = New InterestGroup(Me)
        ProductPosition = New ProductPosition(Me)
        ProductAvaliableGroup = New ProductAvaliableGroup(Me)
        ProductGroup = New ProductGroup(Me)
        Agent = New Agent(Me)
        clientUser = New ClientUser(Me)
        ClientUserTemplate = New ClientUserTemplate(Me)
        DealerUser = New DealerUser(Me)
        LimitOrder = New LimitOrder(Me)
        Deposit = New Deposit(Me)
        Adjustment = New Adjustment(Me)
        Product = New Product(Me)
        Transaction = New Transaction_(Me)
        TransactionLog = New TransactionLog(Me)
        SettledPosition = New SettledPosition(Me)
        QuoteLog = New QuoteLog(Me)
        InterestRate = New InterestRate(Me)
        ProductAvaliableGroupSetting = New ProductAvaliableGroupSetting(Me)
        GroupSetting = New GroupSetting(Me)
        SystemSetting = New SystemSetting(Me)
        SpecialCaseGroupSetting = New SpecialCaseGroupSetting(Me)
        ClientUserHistory = New ClientUserHistory(Me)
        InterestRateHistory = New InterestRateHistory(Me)
        PriceHistory = New PriceHistory(Me)
        TransactionNonSettledHistory = New TransactionNonSettledHistory(Me)
        MessageToClient = New MessageToClient(Me)
        SpecialEventLog = New SpecialEventLog(Me)
        LoginLogoutRecordLog = New LoginLogoutRecordLog(Me)
        MarginCutLots = New MarginCutLots(Me)
        ' DataGridWidthMemoize is the only table here whose constructor takes an extra leading
        ' argument, passed as Nothing, before the system.
        DataGridWidthMemoize = New DataGridWidthMemoize(Nothing, Me)
    End Sub
End Class
