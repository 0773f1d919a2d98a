' Keeps system-wide settings as named values in the table that the base VariableTable manages, and
' gives each one a typed property that takes the connection to work over. Getters fetch the stored
' value with GetValue and convert it to Decimal, Int32, Boolean, Date, String or QuoteEnum.
' Setters hand the value to SetValue, which this class runs under a lock. The matching ...Set
' methods do not touch the table: each wraps the same key and a value in an
' FXMessageG.SystemSetting message and sends it over an FXClientConnection. SampleRecord writes a
' default for each setting it covers through the same setters.
Imports FXClientUDLL.QuabeTec

Public Class SystemSetting : Inherits VariableTable
    Sub New(Optional ByVal mysys As FXClientUDLL.QuabeTec.ISystem = Nothing)
        ' The base constructor runs first with the fixed table name "SystemSetting". mysys
        ' defaults to Nothing and is passed on unchanged.
        MyBase.New("SystemSetting", mysys)
        ' These three calls run in this order, after the base object is built. Keep that order if
        ' setup steps are added here.
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
  
    ''' <summary>
    ''' These are public instance fields, not constants, so other code can reassign them. The
    ''' properties below spell their keys as literals and do not read these fields, so changing a
    ''' field does not change what any property reads or writes.
    ''' </summary>
    Public LotsAutoAcceptS As String = "LotsAutoAccept", DontDealDiffS As String = "DontDealDiff", LimitOrderHintsValueS As String = "LimitOrderHintsValue", LimitOrderAlertValueS As String = "LimitOrderAlertValue", AlertLotsS As String = "AlertLots", AutoDealLimitOrderS As String = "AutoDealLimitOrder", QuoteMethodS As String = "QuoteMethod", UseSelfGroupS As String = "UseSelfGroup", NowGroupIfNotSelfS As String = "NowGroupIfNotSelf", AlertPointsS As String = "AlertPoints", SystemDateS As String = "SystemDate", AdvanceLimitOrderAvaliableS As String = "AdvanceLimitOrderAvaliable", LimitOrderAvaliableS As String = "LimitOrderAvaliable", AutoCutMarginS As String = "AutoCutMargin", DemoUserTemplateS As String = "DemoUserTemplate"

    ''' <summary>
    ''' Every typed setter in this class ends here, so only one thread at a time updates this
    ''' instance's values. GetValue is not overridden, so reads take no lock from this class.
    ''' </summary>
    Public Overrides Sub SetValue(ByVal name As String, ByVal value As String, ByVal c As FXClientUDLL.QuabeTec.ISConnection)
        ' The lock is on the instance itself, so any other code that locks the same SystemSetting
        ' object will wait on these writes, and the reverse.
        SyncLock Me
            MyBase.SetValue(name, value, c)
        End SyncLock
    End Sub

    ''' <summary>
    ''' This is the default property, so Me(c) or setting(c) reads and writes LotsAutoAccept. That
    ''' is what SampleRecord's Me(c) = 20 sets. The getter relies on Visual Basic's implicit
    ''' conversion to Decimal instead of an explicit CType.
    ''' </summary>
    Public Default Property LotsAutoAccept(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Decimal
        Get
            Return GetValue("LotsAutoAccept", c)
        End Get
        Set(ByVal Value As Decimal)
            ' SetValue takes a String, so Value is turned into text by implicit conversion before
            ' it is stored. Every typed setter works this way, except the two Date setters, which
            ' format the text explicitly.
            SetValue("LotsAutoAccept", Value, c)
        End Set
    End Property

    ''' <summary>
    ''' Sends the change as a message instead of writing the local table, using the same key string
    ''' as the LotsAutoAccept property. It takes an FXClientConnection, not the ISConnection the
    ''' property uses.
    ''' </summary>
    Public Sub LotsAutoAcceptSet(ByVal c As FXClientConnection, ByVal v As Decimal)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "LotsAutoAccept"
        m.value = v
        c.Send(m)
    End Sub

    Public Property DontDealDiff(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Int32
        Get
            ' CType parses the stored text as a number. For example, stored "5" returns 5, while
            ' text that is not numeric makes this throw InvalidCastException instead of returning
            ' a default.
            Return CType(GetValue("DontDealDiff", c), Int32)
        End Get
        Set(ByVal Value As Int32)
            SetValue("DontDealDiff", Value, c)
        End Set
    End Property

    Public Sub DontDealDiffSet(ByVal c As FXClientConnection, ByVal v As Int32)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "DontDealDiff"
        m.value = v
        c.Send(m)
    End Sub

    ''' <summary>
    ''' The 1 suffix is only in the property name. The key is LimitOrderHintsValue, the same text
    ''' held by LimitOrderHintsValueS.
    ''' </summary>
    Public Property LimitOrderHintsValue1(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Int32
        Get
            Return CType(GetValue("LimitOrderHintsValue", c), Int32)
        End Get
        Set(ByVal Value As Int32)
            SetValue("LimitOrderHintsValue", Value, c)
        End Set
    End Property

    Public Sub LimitOrderHintsValueSet1(ByVal c As FXClientConnection, ByVal v As Int32)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "LimitOrderHintsValue"
        m.value = v
        c.Send(m)
    End Sub
    ''' <summary>
    ''' This setting uses its own key, LimitOrderStopHintsValue, kept apart from
    ''' LimitOrderHintsValue, so writing one leaves the other as it was.
    ''' </summary>
    Public Property LimitOrderStopHintsValue1(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Int32
        Get
            Return CType(GetValue("LimitOrderStopHintsValue", c), Int32)
        End Get
        Set(ByVal Value As Int32)
            SetValue("LimitOrderStopHintsValue", Value, c)
        End Set
    End Property

    Public Sub LimitOrderStopHintsValueSet1(ByVal c As FXClientConnection, ByVal v As Int32)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "LimitOrderStopHintsValue"
        m.value = v
        c.Send(m)
    End Sub
    Public Property LimitOrderAlertValue(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Int32
        Get
            Return CType(GetValue("LimitOrderAlertValue", c), Int32)
        End Get
        Set(ByVal Value As Int32)
            SetValue("LimitOrderAlertValue", Value, c)
        End Set
    End Property

    Public Sub LimitOrderAlertValueSet(ByVal c As FXClientConnection, ByVal v As Int32)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "LimitOrderAlertValue"
        m.value = v
        c.Send(m)
    End Sub

    ''' <summary>
    ''' Decimal keeps fractional lot amounts such as 0.5 exactly, unlike the Int32 settings, which
    ''' can hold only whole numbers.
    ''' </summary>
    Public Property AlertLots(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Decimal
        Get
            Return CType(GetValue("AlertLots", c), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            SetValue("AlertLots", Value, c)
        End Set
    End Property

    Public Sub AlertLotsSet(ByVal c As FXClientConnection, ByVal v As Decimal)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "AlertLots"
        m.value = v
        c.Send(m)
    End Sub

    Public Property AutoDealLimitOrder(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            ' The setter stores the Boolean as its text, and CType turns that text back into a
            ' Boolean on read. The other Boolean settings below follow the same round trip.
            Return CType(GetValue("AutoDealLimitOrder", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("AutoDealLimitOrder", Value, c)
        End Set
    End Property

    Public Sub AutoDealLimitOrderSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "AutoDealLimitOrder"
        m.value = v
        c.Send(m)
    End Sub

    Public Property QuoteMethod(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As QuoteEnum
        Get
            ' The stored text is converted to Int32 first and only then cast to QuoteEnum. This
            ' works because the implicit conversion in the setter stores the enum as its number.
            ' Text holding an enum name would fail the Int32 step.
            Return CType(CType(GetValue("QuoteMethod", c), Int32), QuoteEnum)
        End Get
        Set(ByVal Value As QuoteEnum)
            SetValue("QuoteMethod", Value, c)
        End Set
    End Property

    Public Sub QuoteMethodSet(ByVal c As FXClientConnection, ByVal v As QuoteEnum)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "QuoteMethod"
        m.value = v
        c.Send(m)
    End Sub

    Public Property UseSelfGroup(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            Return CType(GetValue("UseSelfGroup", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("UseSelfGroup", Value, c)
        End Set
    End Property

    Public Sub UseSelfGroupSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "UseSelfGroup"
        m.value = v
        c.Send(m)
    End Sub

    Public Property NowGroupIfNotSelf(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As String
        Get
            ' String settings go in and come out as stored, with no explicit conversion on either
            ' side.
            Return GetValue("NowGroupIfNotSelf", c)
        End Get
        Set(ByVal Value As String)
            SetValue("NowGroupIfNotSelf", Value, c)
        End Set
    End Property

    Public Sub NowGroupIfNotSelfSet(ByVal c As FXClientConnection, ByVal v As String)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "NowGroupIfNotSelf"
        m.value = v
        c.Send(m)
    End Sub

    Public Property DefaultGroup(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As String
        Get
            Return GetValue("DefaultGroup", c)
        End Get
        Set(ByVal Value As String)
            SetValue("DefaultGroup", Value, c)
        End Set
    End Property

    Public Sub DefaultGroupSet(ByVal c As FXClientConnection, ByVal v As String)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "DefaultGroup"
        m.value = v
        c.Send(m)
    End Sub

    Public Property AlertPoints(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Int32
        Get
            Return CType(GetValue("AlertPoints", c), Int32)
        End Get
        Set(ByVal Value As Int32)
            SetValue("AlertPoints", Value, c)
        End Set
    End Property

    Public Sub AlertPointsSet(ByVal c As FXClientConnection, ByVal v As Int32)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "AlertPoints"
        m.value = v
        c.Send(m)
    End Sub

    Public Property DealLimitPerDeal(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Int32
        Get
            Return CType(GetValue("DealLimitPerDeal", c), Int32)
        End Get
        Set(ByVal Value As Int32)
            SetValue("DealLimitPerDeal", Value, c)
        End Set
    End Property

    Public Sub DealLimitPerDealSet(ByVal c As FXClientConnection, ByVal v As Int32)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "DealLimitPerDeal"
        m.value = v
        c.Send(m)
    End Sub

    Public Property SystemDate(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Date
        Get
            Return CType(GetValue("SystemDate", c), Date)
        End Get
        Set(ByVal Value As Date)
            ' Only the date part is stored. Value is formatted as yyyy-MM-dd with the provider
            ' from SF.GetDateCalendarFormat, so any time of day is dropped and a later read
            ' returns midnight of that day.
            SetValue("SystemDate", Value.ToString("yyyy-MM-dd", SF.GetDateCalendarFormat), c)
        End Set
    End Property

    Public Sub SystemDateSet(ByVal c As FXClientConnection, ByVal v As Date)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "SystemDate"
        ' Unlike the SystemDate property setter, this puts the Date into the message unformatted,
        ' time of day included.
        m.value = v
        c.Send(m)
    End Sub

    ''' <summary>
    ''' The key keeps this exact spelling, Avaliable. A corrected spelling would address a different
    ''' entry and read back nothing stored here.
    ''' </summary>
    Public Property AdvanceLimitOrderAvaliable(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            Return CType(GetValue("AdvanceLimitOrderAvaliable", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("AdvanceLimitOrderAvaliable", Value, c)
        End Set
    End Property

    Public Sub AdvanceLimitOrderAvaliableSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "AdvanceLimitOrderAvaliable"
        m.value = v
        c.Send(m)
    End Sub

    Public Property LimitOrderAvaliable(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            Return CType(GetValue("LimitOrderAvaliable", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("LimitOrderAvaliable", Value, c)
        End Set
    End Property

    Public Sub LimitOrderAvaliableSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "LimitOrderAvaliable"
        m.value = v
        c.Send(m)
    End Sub
    ''' <summary>
    ''' This is a separate key from LimitOrderAvaliable and AdvanceLimitOrderAvaliable, so each of
    ''' the three flags is read and written on its own.
    ''' </summary>
    Public Property OneWeekLimitOrderAvaliable(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            Return CType(GetValue("OneWeekLimitOrderAvaliable", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("OneWeekLimitOrderAvaliable", Value, c)
        End Set
    End Property

    Public Sub OneWeekLimitOrderAvaliableSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "OneWeekLimitOrderAvaliable"
        m.value = v
        c.Send(m)
    End Sub
    Public Property OneDayLimitOrderAvaliable(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            Return CType(GetValue("OneDayLimitOrderAvaliable", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("OneDayLimitOrderAvaliable", Value, c)
        End Set
    End Property

    Public Sub OneDayLimitOrderAvaliableSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "OneDayLimitOrderAvaliable"
        m.value = v
        c.Send(m)
    End Sub

    Public Property AutoCutMargin(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            Return CType(GetValue("AutoCutMargin", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("AutoCutMargin", Value, c)
        End Set
    End Property

    Public Sub AutoCutMarginSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "AutoCutMargin"
        m.value = v
        c.Send(m)
    End Sub

    ''' <summary>
    ''' The connection type is ISConnection, reached through the Imports line. Storage is date-only,
    ''' the same as SystemDate: the time of day is cut off by the yyyy-MM-dd formatting in the
    ''' setter.
    ''' </summary>
    Public Property ReportDayBegin(ByVal c As ISConnection) As Date
        Get
            Return CType(GetValue("ReportDayBegin", c), Date)
        End Get
        Set(ByVal value As Date)
            ' Because of this formatting, two writes on the same day with different times store
            ' identical text.
            SetValue("ReportDayBegin", value.ToString("yyyy-MM-dd", SF.GetDateCalendarFormat), c)
        End Set
    End Property

    Public Property AutoDeleteOneDayLimitOrder(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            Return CType(GetValue("AutoDeleteOneDayLimitOrder", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("AutoDeleteOneDayLimitOrder", Value, c)
        End Set
    End Property


    Public Sub AutoDeleteOneDayLimitOrderSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "AutoDeleteOneDayLimitOrder"
        m.value = v
        c.Send(m)
    End Sub

    ''' <summary>
    ''' This is a separate key from AutoDeleteOneDayLimitOrder, so the day and week flags never
    ''' share a value.
    ''' </summary>
    Public Property AutoDeleteOneWeekLimitOrder(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As Boolean
        Get
            Return CType(GetValue("AutoDeleteOneWeekLimitOrder", c), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            SetValue("AutoDeleteOneWeekLimitOrder", Value, c)
        End Set
    End Property


    Public Sub AutoDeleteOneWeekLimitOrderSet(ByVal c As FXClientConnection, ByVal v As Boolean)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "AutoDeleteOneWeekLimitOrder"
        m.value = v
        c.Send(m)
    End Sub
    Public Property DemoUserTemplate(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As String
        Get
            Return GetValue("DemoUserTemplate", c)
        End Get
        Set(ByVal Value As String)
            SetValue("DemoUserTemplate", Value, c)
        End Set
    End Property

    Public Sub DemoUserTemplateSet(ByVal c As FXClientConnection, ByVal v As String)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "DemoUserTemplate"
        m.value = v
        c.Send(m)
    End Sub

    Public Property DemoUserPrefix(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As String
        Get
            Return GetValue("DemoUserPrefix", c)
        End Get
        Set(ByVal Value As String)
            SetValue("DemoUserPrefix", Value, c)
        End Set
    End Property

    Public Sub DemoUserPrefixSet(ByVal c As FXClientConnection, ByVal v As String)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "DemoUserPrefix"
        m.value = v
        c.Send(m)
    End Sub

    ''' <summary>
    ''' Kept as a String, so a value such as "100001" is stored as text exactly as given, including
    ''' any leading zeros.
    ''' </summary>
    Public Property DemoUserAccnumber(ByVal c As FXClientUDLL.QuabeTec.ISConnection) As String
        Get
            Return GetValue("DemoUserAccnumber", c)
        End Get
        Set(ByVal Value As String)
            SetValue("DemoUserAccnumber", Value, c)
        End Set
    End Property

    Public Sub DemoUserAccnumberSet(ByVal c As FXClientConnection, ByVal v As String)
        Dim m As New FXMessageG.SystemSetting
        m.Name = "DemoUserAccnumber"
        m.value = v
        c.Send(m)
    End Sub

    ''' <summary>
    ''' Writes a default for each setting through the typed setters. Each write therefore goes
    ''' through the locked SetValue and the same text conversions as any normal write. Running it
    ''' again overwrites the same keys rather than adding entries.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As FXClientUDLL.QuabeTec.ISConnection)
        ' Assigning through the default property sets LotsAutoAccept, stored as the text "20".
        Me(c) = 20
        ' Stored as "5" and read back by the DontDealDiff getter as the Int32 5.
        Me.DontDealDiff(c) = 5
        Me.LimitOrderAlertValue(c) = 25 ''base on point .for 5 decimals =25 meams 25points

        Me.AlertLots(c) = 5
        Me.AutoDealLimitOrder(c) = False
        ' The implicit conversion in the setter stores the numeric value of QuoteEnum.Auto, which
        ' the getter later converts back through Int32.
        Me.QuoteMethod(c) = QuoteEnum.Auto
        ' UseSelfGroup starts out True, while NowGroupIfNotSelf and DefaultGroup get their own
        ' values below.
        Me.UseSelfGroup(c) = True
        Me.NowGroupIfNotSelf(c) = ""
        Me.DefaultGroup(c) = "NormalGroup"
        Me.AlertPoints(c) = 5
        Me.DealLimitPerDeal(c) = 30
        ' SystemDate and ReportDayBegin are both given the current moment, but their setters keep
        ' only the date part. A read straight afterwards returns today at midnight, not the
        ' current time.
        Me.SystemDate(c) = Now
        Me.ReportDayBegin(c) = Now
        ' All four limit-order availability flags start as True, and the auto-cut and auto-delete
        ' flags below start as False.
        Me.AdvanceLimitOrderAvaliable(c) = True
        Me.LimitOrderAvaliable(c) = True
        Me.OneDayLimitOrderAvaliable(c) = True
        Me.OneWeekLimitOrderAvaliable(c) = True
        Me.AutoCutMargin(c) = False
        Me.AutoDeleteOneDayLimitOrder(c) = False
        Me.AutoDeleteOneWeekLimitOrder(c) = False

        ' The three demo-user strings are stored exactly as written here.
        Me.DemoUserTemplate(c) = "DemoUser"
        Me.DemoUserPrefix(c) = "D"
        Me.DemoUserAccnumber(c) = "100001"
    End Sub

End Class
