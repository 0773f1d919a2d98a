' Declares database tables as ISTable subclasses. Each class builds its field objects, links
' foreign tables through CTC(Me), then activates tables and fields, and may override SampleRecord
' to insert seed rows. Menu seeds a tree of form entries. MenuDetail and RoleAuthor both seed
' access rows through the AllFunction module, whose shared fields tt and cc must be set before
' InsertAll runs. UserRoleView unions a user's own grants with a role's grants, captions included.
' Changing L on LWClass rebuilds SF.FXSO, and Adjustment and Agent take their table and field
' names from LW lookups keyed by LW.L.
Imports System.Math
Imports FXClientUDLL.QuabeTec

Partial Public Class LWClass
    ''' <summary>
    ''' Reading L just returns myL. Each assignment stores the value and then replaces SF.FXSO with
    ''' a new FXS(True), even when the value has not changed.
    ''' </summary>
    Public Property L As Integer
        Get
            Return myL
        End Get
        Set(ByVal Value As Integer)
            myL = Value
            ' This runs after myL is stored, so anything FXS(True) reads through L sees the new
            ' value.
            SF.FXSO = New FXS(True)
        End Set
    End Property
End Class
''' <summary>
''' Table and field names come from LW lookups indexed by LW.L, so an Adjustment built after L
''' changes uses the names for the new L.
''' </summary>
Public Class Adjustment : Inherits ISTable
    Public AdjustmentNumber As New ISNumber(LW.AdjustmentNumber(LW.L), Me, NumberType.LongNumber, False, "0", False, True, True, False)
    Public User_id As New ISString(LW.User_id(LW.L), Me, "", False, False, True, True)
    Public Amount As New ISNumber(LW.Amount(LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
    Public Description As New ISString(LW.Description(LW.L), Me, "", False, False, True, True)
    Public IsCancel As New ISBoolean(LW.IsCancel(LW.L), Me, "", False, False)
    Public SystemDate As New ISDateTime(LW.SystemDate(LW.L), Me, False, "0", False, False)

    ''' <summary>
    ''' This is a field initializer, so every Adjustment also builds its own ClientUser for the
    ''' foreign link.
    ''' </summary>
    Public ForeignClientUser As New ClientUser
    Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New(LW.Adjustment(LW.L), a)
        ' VB runs field initializers after MyBase.New, so User_id and ForeignClientUser already
        ' exist here. The foreign table is added before activation, the same order every
        ' constructor in this file keeps.
        CTC(Me).AddForeignTable(ForeignClientUser, New ISField() {User_id}, False, False)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    ''' <summary>
    ''' No seed rows are written for this table.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
    End Sub
End Class
Public Class Agent : Inherits ISTable
    Public User_id As New ISString(LW.User_id(LW.L), Me, "", False, True, True, True)
    Public Password As New ISString(LW.Password(LW.L), Me, "", False, False, True, True)
    Public ParentAgent As New ISString(LW.ParentAgent(LW.L), Me, "", False, False, True, True)
    Sub New(Optional ByVal a As ISystem = Nothing)
        ' The table name is taken from LW.Agent(LW.L), the same way Adjustment gets its name.
        MyBase.New(LW.Agent(LW.L), a)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
    End Sub
End Class
Public Class AccessName : Inherits ISTable
    Public r As New ISString(Me, "AccessName", "AccessName", "", False, True, False, True)
    Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New("AccessName", a)
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    ''' <summary>
    ''' One field object is reused: each assignment replaces r's input and the following
    ''' InsertRecord writes it, giving seven rows. "Full" is the access name AllFunction grants
    ''' everywhere.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        r.InputString = "View"
        c.InsertRecord(Me).ListError()
        r.InputString = "Search"
        c.InsertRecord(Me).ListError()
        r.InputString = "Delete"
        c.InsertRecord(Me).ListError()
        r.InputString = "Edit"
        c.InsertRecord(Me).ListError()
        r.InputString = "Set"
        c.InsertRecord(Me).ListError()
        r.InputString = "Add"
        c.InsertRecord(Me).ListError()
        r.InputString = "Full"
        c.InsertRecord(Me).ListError()
    End Sub
End Class
Public Class Menu : Inherits ISTable
    Public Shared MenuArray() As Type = {}
    Public FunctionName As New ISString(Me, "FunctionName", "功能1", "", False, True, False, True)
    Public Caption_ As New ISString(Me, "Caption", "Caption", "", False, False, True, True)
    Public ParentName As New ISString(Me, "ParentName", "ParentName", "", False, False, True, True)
    Public Ordering As New ISNumber(Me, "Ordering", "Ordering", NumberType.IntegerNumber, False, "0", False, False, False, False)
    Public FormClass As New ISString(Me, "FormClass", "FormClass", "", False, False, True, True)

    ''' <summary>
    ''' Abc inserts through cc, so cc must be set first. SampleRecord assigns it before its first
    ''' Abc call.
    ''' </summary>
    Public cc As ISConnection
    Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New("Menu", a)
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    ''' <summary>
    ''' The form name goes into both FormClass and FunctionName. For example, Abc("frmDeposit",
    ''' "Deposit", "transaction", 1) writes a row with FunctionName frmDeposit, ParentName
    ''' transaction and Ordering 1.
    ''' </summary>
    Sub Abc(ByVal fun As String, ByVal cap As String, ByVal parent As String, ByVal o As Integer)
        FormClass.InputString = fun
        FunctionName.InputString = fun
        Caption_.InputString = cap
        ParentName.InputString = parent
        Ordering.InputString = o
        cc.InsertRecord(Me).ListError()
    End Sub
    ''' <summary>
    ''' Exposes the protected seeding routine so code outside the class hierarchy can fill the Menu
    ''' table.
    ''' </summary>
    Public Sub PublicSampleRecord(ByVal c As ISConnection)
        SampleRecord(c)
    End Sub
    ''' <summary>
    ''' Top-level entries have an empty ParentName, and every child names its parent in ParentName.
    ''' Ordering numbers positions within one parent, so different parents reuse the same values.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        cc = c


        Abc("filemain", "File Main", "", 1)
        Abc("frmCustomer", "Customer", "filemain", 1)
        Abc("frmAgent", "Agent", "filemain", 2)
        Abc("frmProduct", "Product", "filemain", 3)
        Abc("frmPrice", "Price", "filemain", 4)
        Abc("frmGroup", "Group", "filemain", 5)
        Abc("frmGroupSetting", "GroupSetting", "filemain", 6)
        Abc("frmInterestGroup", "InterestGroup", "filemain", 7)
        Abc("frmInterestRate", "InterestRate", "filemain", 8)
        Abc("frmSpecialCaseGroup", "SpecialCaseGroup", "filemain", 9)
        Abc("frmSpecialCaseGroupSetting", "SpecialCaseGroupSetting", "filemain", 10)
        Abc("frmDealer", "Dealer", "filemain", 11)
        Abc("frmStaff", "Staff", "filemain", 12)
        Abc("frmRole", "Role", "filemain", 13)
        Abc("frmAuthority", "Staff Authority", "filemain", 14)
        Abc("frmMessageToClient", "MessageToClient", "filemain", 15)
        Abc("frmProductGroup", "Product Group", "filemain", 17)


        ' The three group entries (filemain, transaction, query) get no MenuDetail rows in
        ' AllFunction.InsertAll. Only the form entries under them do.
        Abc("transaction", "Transaction", "", 2)
        Abc("frmDeposit", "Deposit", "transaction", 1)
        Abc("frmAdjustment", "Adjustment", "transaction", 2)
        Abc("frmTransaction", "Transaction", "transaction", 3)

        Abc("query", "Query", "", 3)
        Abc("frmQueryAccountStatusNow", "Current Account Status", "Query", 1)
        Abc("frmQueryAccountSummaryHistory", "Account Summary History", "Query", 2)
        Abc("frmStatementNowBackOffice", "View Now Account Statement", "Query", 3)
        Abc("frmStatementPassBackOffice", "View Pass Account Statement", "Query", 4)
        Abc("frmQueryMarginCallNow", "View Now Margin Call", "Query", 5)
        Abc("frmQueryMarginCallHistory", "View Pass Margin Call", "Query", 6)
        Abc("frmQueryLimitOrder", "View Limit Order", "Query", 7)
        Abc("frmQueryDeposit", "View Depsosit", "Query", 8)
        Abc("frmQueryAdjustment", "View Adjustment", "Query", 9)
        Abc("frmQueryProductPandL", "View Product PandL", "Query", 10)
        Abc("frmQueryTransactionTimes", "View Transaction Times", "Query", 11)
        Abc("frmQueryInterestTotal", "View Interest Total", "Query", 12)
        Abc("frmQueryMasterReport", "View Master Report", "Query", 13)
        Abc("frmMargin", "View Margin", "Query", 14)
        Abc("frmMonthlyStatement", "Monthly Statement", "Query", 15)
        Abc("frmQueryDeal", "View Transaction", "Query", 16)

    End Sub
End Class
''' <summary>
''' Pairs each menu function with an access name. FunctionName links to Menu, so a detail row refers
''' to a menu entry by its function name.
''' </summary>
Public Class MenuDetail : Inherits ISTable
    Public FunctionName As New ISString(Me, "FunctionName", "功能1", "", False, True, False, True)
    Public AccessName As New ISString(Me, "AccessName", "執行", "", False, True, False, True)
    Public ForeignMenu As New Menu
    Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New("MenuDetail", a)
        CTC(Me).AddForeignTable(ForeignMenu, New ISField() {FunctionName}, False, False)
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    Public cc As ISConnection
    ''' <summary>
    ''' Hands itself and the connection to AllFunction through module-level fields, then lets
    ''' InsertAll write one row per form with access "Full".
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        AllFunction.tt = Me
        AllFunction.cc = c
        AllFunction.InsertAll()
    End Sub
    Public Sub PublicSampleRecord(ByVal c As ISConnection)
        SampleRecord(c)
    End Sub
End Class
''' <summary>
''' tt is declared As Object, so tt.FunctionName and tt.AccessName are resolved at run time. This
''' works for any table that has those two fields, such as MenuDetail and RoleAuthor. tt and cc stay
''' set after InsertAll returns, until the next caller overwrites them.
''' </summary>
Public Module AllFunction
    ''' <summary>
    ''' Only the two key fields are changed. Any other field already set on tt, such as
    ''' RoleAuthor.RoleName, is written unchanged into every row.
    ''' </summary>
    Public Sub abc(ByVal fun As String, ByVal acc As String)
        tt.FunctionName.InputString = fun
        tt.AccessName.InputString = acc
        cc.InsertRecord(tt).ListError()
    End Sub
    Public cc As ISConnection
    Public tt As Object = Nothing
    ''' <summary>
    ''' The 35 calls cover each form entry that Menu.SampleRecord places under filemain (16),
    ''' transaction (3) and query (16), each with "Full" access. The call order here differs from
    ''' the menu order.
    ''' </summary>
    Public Sub InsertAll()
        abc("frmCustomer", "Full")
        abc("frmAgent", "Full")
        abc("frmProduct", "Full")
        abc("frmPrice", "Full")
        abc("frmGroupSetting", "Full")
        abc("frmGroup", "Full")
        abc("frmInterestRate", "Full")
        abc("frmInterestGroup", "Full")
        abc("frmSpecialCaseGroup", "Full")
        abc("frmSpecialCaseGroupSetting", "Full")
        abc("frmDealer", "Full")
        abc("frmStaff", "Full")
        abc("frmRole", "Full")
        abc("frmAuthority", "Full")
        abc("frmMessageToClient", "Full")
        abc("frmProductGroup", "Full")

        abc("frmDeposit", "Full")
        abc("frmAdjustment", "Full")
        abc("frmTransaction", "Full")

        abc("frmQueryAccountSummaryHistory", "Full")
        abc("frmQueryAccountStatusNow", "Full")
        abc("frmStatementNowBackOffice", "Full")
        abc("frmStatementPassBackOffice", "Full")
        abc("frmQueryMarginCallHistory", "Full")
        abc("frmQueryMarginCallNow", "Full")
        abc("frmQueryLimitOrder", "Full")
        abc("frmQueryDeposit", "Full")
        abc("frmQueryAdjustment", "Full")
        abc("frmQueryProductPandL", "Full")
        abc("frmQueryTransactionTimes", "Full")
        abc("frmQueryInterestTotal", "Full")
        abc("frmQueryDeal", "Full")
        abc("frmQueryMasterReport", "Full")
        abc("frmMargin", "Full")
        abc("frmMonthlyStatement", "Full")


    End Sub
End Module
Public Class Role : Inherits ISTable
    Public RoleName As New ISString(Me, "RoleName", "用戶角色", "", False, True, False, True)
    Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New("Role", a)
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    ''' <summary>
    ''' Two roles are seeded. RoleAuthor's seed grants all its rows to Manager.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        RoleName.InputString = "Manager"
        c.InsertRecord(Me).ListError()
        RoleName.InputString = "NormalStaff"
        c.InsertRecord(Me).ListError()

    End Sub
End Class
''' <summary>
''' Grants a role an access name on a menu function. The FunctionName and AccessName pair links to
''' MenuDetail, and RoleName links to Role.
''' </summary>
Public Class RoleAuthor : Inherits ISTable
    Public FunctionName As New ISString(Me, "FunctionName", "功能1", "", False, True, False, True)
    Public AccessName As New ISString(Me, "AccessName", "執行", "", False, True, False, True)
    Public RoleName As New ISString(Me, "RoleName", "用戶角色", "", False, True, False, True)
    Public ForeignRole As New Role
    Public ForeignMenuDetail As New MenuDetail
    Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New("RoleAuthor", a)
        CTC(Me).AddForeignTable(ForeignMenuDetail, New ISField() {FunctionName, AccessName}, False, False)
        CTC(Me).AddForeignTable(ForeignRole, New ISField() {RoleName}, False, False)
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    ''' <summary>
    ''' RoleName is set once before InsertAll, so all 35 rows are written for Manager with "Full".
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        RoleName.InputString = "Manager"
        AllFunction.tt = Me
        AllFunction.cc = c
        AllFunction.InsertAll()
    End Sub
End Class
Public Class User : Inherits ISTable
    Public User_id As New ISString(Me, "User_id", "用戶代號", "", False, True, False, True)
    Public Password As New ISString(Me, "Password", "用戶密碼", "", False, False, True, True)
    Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New("User", a)
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()

    End Sub

    ''' <summary>
    ''' Password is assigned only before the first insert and is not reassigned before the next
    ''' three inserts. Only User_id changes between rows.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        User_id.InputString = "user1"
        Password.InputString = "user1"
        c.InsertRecord(Me).ListError()

        User_id.InputString = "user2"
        c.InsertRecord(Me).ListError()

        User_id.InputString = "user3"
        c.InsertRecord(Me).ListError()

        User_id.InputString = "user4"
        c.InsertRecord(Me).ListError()
    End Sub
End Class
''' <summary>
''' Per-user grants, in the same shape as RoleAuthor. User_id links to a Staff table rather than to
''' User.
''' </summary>
Public Class UserAuthor : Inherits ISTable
    Public FunctionName As New ISString(Me, "FunctionName", "功能1", "", False, True, False, True)
    Public AccessName As New ISString(Me, "AccessName", "執行", "", False, True, False, True)
    Public User_id As New ISString(Me, "User_id", "用戶代號", "", False, True, False, True)

    Public ForeignUser As New Staff
    Public ForeignMenuDetail As New MenuDetail
    Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.New("UserAuthor", a)
        ' The two-field key must match a MenuDetail row, so a user can be granted only a function
        ' and access name pair that exists there.
        CTC(Me).AddForeignTable(ForeignMenuDetail, New ISField() {FunctionName, AccessName}, False, False)
        CTC(Me).AddForeignTable(ForeignUser, New ISField() {User_id}, False, False)
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub


    ''' <summary>
    ''' No per-user grants are seeded.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)

    End Sub
End Class
Public Class UserRole1 : Inherits ISTable '因為UserRole是舊ISTable,故改名成UserRole1
    Public User_id As New ISString(Me, "User_id", "用戶代號", "", False, True, False, True)
    Public RoleName As New ISString(Me, "RoleName", "用戶角色", "", False, True, False, True)
    Public ForeignRole As New Role
    Public ForeignUser As New Staff
    Sub New(Optional ByVal a As ISystem = Nothing)
        ' The underlying table name stays "UserRole" even though the class name differs.
        MyBase.New("UserRole", a)
        CTC(Me).AddForeignTable(ForeignRole, New ISField() {RoleName}, False, False)
        CTC(Me).AddForeignTable(ForeignUser, New ISField() {User_id}, False, False)
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    ''' <summary>
    ''' Both fields are reassigned before each insert, so three rows pair Staff1 to Staff3 with
    ''' their roles.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        User_id.InputString = "Staff1"
        RoleName.InputString = "Manager"
        c.InsertRecord(Me).ListError()
        User_id.InputString = "Staff2"
        RoleName.InputString = "Manager"
        c.InsertRecord(Me).ListError()
        User_id.InputString = "Staff3"
        RoleName.InputString = "Agent"
        c.InsertRecord(Me).ListError()


    End Sub
End Class
''' <summary>
''' Combines two views. The first lists grants made directly to one user. The second lists grants
''' made to one role. Each view selects function, access name and the caption found by following
''' MenuDetail to Menu.
''' </summary>
Public Class UserRoleView : Inherits ISUnion
    Public FunctionName, AccessName, Caption As ISViewField
    Sub New(ByVal userid As String, Optional ByVal rolename As String = "")
        MyBase.New("eee")
        Dim selectArray As ISSelectArray
        Dim view As ISView
        Dim condition As ISConcatAnd
        selectArray = New ISSelectArray
        selectArray.Add(FXSO.UserAuthor.FunctionName)
        selectArray.Add(FXSO.UserAuthor.AccessName)
        selectArray.Add(FXSO.UserAuthor.ForeignMenuDetail.ForeignMenu.Caption_)
        condition = New ISConcatAnd
        ' Restricts the first view to UserAuthor rows whose User_id equals userid.
        condition.Add(New ISOperator(FXSO.UserAuthor.User_id, userid, OperatorType.Equal, False))
        view = New ISView("abc", selectArray, condition)
        Add(view)

        ' The second select list uses the same three columns in the same order as the first, so
        ' the rows of both views line up in the union.
        selectArray = New ISSelectArray
        selectArray.Add(FXSO.RoleAuthor.FunctionName)
        selectArray.Add(FXSO.RoleAuthor.AccessName)
        selectArray.Add(FXSO.RoleAuthor.ForeignMenuDetail.ForeignMenu.Caption_)
        condition = New ISConcatAnd
        ' Filters RoleAuthor rows by the rolename argument.
        condition.Add(New ISOperator(FXSO.RoleAuthor.RoleName, rolename, OperatorType.Equal, False))
        view = New ISView("cde", selectArray, condition)
        Add(view)

        ' The exposed columns are looked up by the aliases of the first view's fields. Callers
        ' read FunctionName, AccessName and Caption through these names whichever view a row came
        ' from.
        FunctionName = Me(FXSO.UserAuthor.FunctionName.Alias)
        AccessName = Me(FXSO.UserAuthor.AccessName.Alias)
        Caption = Me(FXSO.UserAuthor.ForeignMenuDetail.ForeignMenu.Caption_.Alias)

    End Sub
End Class
