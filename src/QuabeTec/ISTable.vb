' Models one database table as a tree of field objects, with foreign tables hanging off it as
' child ISTable instances. A table is first built up with AddField and AddForeignTable, then
' locked by ActivateTables and then ActivateFields, which resolve alias clashes across the whole
' tree. After that, insert, update, delete and load go through an ISConnection, which reads and
' writes each field's InputString. The primary-key snapshot in mySearchPrimary, taken by
' GetFromDatabaseToInputString, is what UpdateRecord compares against to detect a key change. A
' key change is cascaded to referencing tables, and a delete is either cascaded to them or
' refused.
Imports FXClientUDLL.QuabeTec

Namespace QuabeTec
Public Class ISTable
    ''' <summary>
    ''' One flag per direct foreign table, appended in step with myForeignTable, so elements(j) here
    ''' belongs to ForeignTable.elements(j); DeleteRecordWithoutTransaction relies on this
    ''' alignment.
    ''' </summary>
    Friend priTogetherDeleteOrNot As ISTogetherDeleteOrNotArray = New ISTogetherDeleteOrNotArray
    ''' <summary>
    ''' Set True by GetFromDatabaseToInputString and by the key-change cascade in UpdateRecord;
    ''' UpdateRecord with IncludePrimary requires it.
    ''' </summary>
    Friend AbleToGet As Boolean
    Friend IsTraverse As Boolean
    Friend AllowForeignNull As Boolean
    ''' <summary>
    ''' Set on a foreign-table instance when it is attached; a True value excludes that link from
    ''' both the update and the delete cascades.
    ''' </summary>
    Friend CopyFromRelated As Boolean
    Friend AccInsertString As String
    Friend InsertHead As String

    ''' <summary>
    ''' Length of AccInsertString, which must be assigned before this is called.
    ''' </summary>
    Friend Function GetAccInsertStringSize() As Integer
        Return AccInsertString.Length
    End Function

    ''' <summary>
    ''' Uniqueness is checked only against this table's own fields. A name clash counts only when
    ''' the new field has a non-empty Name, but captions are always compared. A primary field also
    ''' gets a matching slot in mySearchPrimary, so SearchPrimary(i) lines up with PrimaryFields(i).
    ''' </summary>
    Friend Sub AddField(ByVal a As ISField, ByVal isPrimary As Boolean)
        Dim I As Integer
        For I = 1 To myFields.Size()
            If (Not a.Name = "") Then
                If (myFields.elements(I).Name = a.Name) Then
                    Throw New Exception("You cannot not contruct the same field twice!")
                End If
            End If
            If (myFields.elements(I).Caption = a.Caption) Then
                Throw New Exception("You cannot not contruct a field with same caption with other field!")
            End If
        Next
        myFields.Add(a)
        myAllFields.Add(a)
        If (isPrimary) Then
            mySearchPrimary.Add()
            Me.PrimaryFields.Add(a)
        End If

    End Sub
    ''' <summary>
    ''' Attaches ForeignTable as a child of this table. myForeignFields are this table's fields that
    ''' hold the foreign table's primary key, in the same order. The child must already have tables
    ''' and fields activated, and this table must not yet be activated.
    ''' </summary>
    Friend Sub AddForeignTable(ByVal ForeignTable As ISTable, ByVal myForeignFields() As ISField, Optional ByVal myTogetherDeleteOrNot As Boolean = False, Optional ByVal myCopyFromRelated As Boolean = False)
        ' Checked before myParentTable is set, so this reads the state of the child's own root at
        ' that moment.
        If (Not ForeignTable.TablesActivated) Then
            Throw New Exception("Please Activate the table's tables before adding it to a table")
        End If
        If (TablesActivated) Then
            Throw New Exception("You cannot addforeigntable when the table is activated!")
        End If
        If (Not ForeignTable.FieldsActivated) Then
            Throw New Exception("Please Activate the table's fields before adding it to a table")
        End If
        ' From here on the child's TablesActivated and FieldsActivated follow this table's root.
        ForeignTable.myParentTable = Me
        myForeignTable.Add(ForeignTable)
        myAllForeignTable.Add(ForeignTable)
        ForeignTable.AllowForeignNull = True
        ' Appended together with myForeignTable so both lists keep the same index.
        priTogetherDeleteOrNot.Add(myTogetherDeleteOrNot)

        ForeignTable.CopyFromRelated = myCopyFromRelated
        If (myCopyFromRelated And myTogetherDeleteOrNot) Then
            Throw New Exception("You cannot set TogetherDeleteOrNot as true when CopyFromRelated is true!")
        End If

        ' The child's fields and nested foreign tables are copied in now, so whatever is added to
        ' the child later does not show up in AllFields or AllForeignTable here.
        Dim i, j As Integer
        For i = 1 To ForeignTable.AllFields.Size()
            myAllFields.Add(ForeignTable.AllFields.elements(i))
        Next
        For i = 1 To ForeignTable.AllForeignTable.Size()
            myAllForeignTable.Add(ForeignTable.AllForeignTable.elements(i))
        Next
        ' myForeignFields is a zero-based array, while PrimaryFields is one-based, hence the i - 1
        ' below. For example, two primary fields pair with myForeignFields(0) and
        ' myForeignFields(1).
        If (ForeignTable.PrimaryFields.Size() <> myForeignFields.GetLength(0)) Then
            Throw New Exception("The number of foreign fields is not the same as the foreign table's primary fields!")
        End If
        For i = 1 To ForeignTable.PrimaryFields.Size()
            ' Runtime types must match position by position, so an ISNumber key cannot be
            ' referenced by a field of another ISField subclass.
            If (Not ForeignTable.PrimaryFields.elements(i).GetType Is myForeignFields(i - 1).GetType) Then
                Throw New Exception("The type of the foreign fields is not the same as the type of foreign table's primary fields!")
            End If
            ForeignTable.myParentPrimaryfields.Add(myForeignFields(i - 1))
        Next

        ' Adds each referencing field to ForeignFields once, compared by reference, so a field
        ' shared by two foreign links is listed once.
        For i = 0 To myForeignFields.GetLength(0) - 1
            Dim NotListed As Boolean = True
            For j = 1 To ForeignFields.Size()
                If ForeignFields.elements(j) Is myForeignFields(i) Then
                    NotListed = False
                End If
            Next
            If (NotListed) Then ForeignFields.Add(myForeignFields(i))
        Next
    End Sub
    ''' <summary>
    ''' Name and alias both come from myTableName, and when a system is supplied the table registers
    ''' itself there.
    ''' </summary>
    Public Sub New(ByVal myTableName As String, ByVal myTableCaption As String, ByVal MySys As ISystem)
        myName = myTableName
        myCaption = myTableCaption
        myAlias = myTableName
        If (Not MySys Is Nothing) Then
            MySys.AddTable(Me)
            myParentISystem = MySys
        End If
    End Sub
    ''' <summary>
    ''' Name and alias come from the runtime class name, so a subclass Customer gets "Customer" for
    ''' both.
    ''' </summary>
    Public Sub New(ByVal myTableCaption As String, ByVal MySys As ISystem)
        myName = Me.GetType().Name
        myCaption = myTableCaption
        myAlias = Me.GetType().Name
        If (Not MySys Is Nothing) Then
            MySys.AddTable(Me)
            myParentISystem = MySys
        End If
    End Sub
    Private myName As String
    Private myCaption As String
    Private myAlias As String
    ''' <summary>
    ''' Direct foreign tables only, each of which was attached through AddForeignTable.
    ''' </summary>
    Private myForeignTable As New ISTableArray
    Private myParentISystem As ISystem
    ''' <summary>
    ''' Direct foreign tables plus every nested foreign table beneath them, flattened.
    ''' </summary>
    Private myAllForeignTable As New ISTableArray
    ''' <summary>
    ''' Set when this instance is attached as a foreign table, and stays Nothing for a root table.
    ''' </summary>
    Private myParentTable As ISTable

    Friend ReadOnly Property Name() As String
        Get
            Return myName
        End Get
    End Property
    Friend ReadOnly Property Caption() As String
        Get
            Return myCaption
        End Get
    End Property
    Friend ReadOnly Property [Alias]() As String
        Get
            Return myAlias
        End Get
    End Property
    Friend ReadOnly Property ForeignTable() As ISTableArray
        Get
            Return myForeignTable
        End Get
    End Property
    Friend ReadOnly Property ParentISystem() As ISystem
        Get
            Return myParentISystem
        End Get
    End Property
    Friend ReadOnly Property AllForeignTable() As ISTableArray
        Get
            Return myAllForeignTable
        End Get
    End Property
    Friend ReadOnly Property ParentTable() As ISTable
        Get
            Return myParentTable
        End Get
    End Property

    Private myTablesActivated As Boolean = False
    Private myFieldsActivated As Boolean = False
    ''' <summary>
    ''' Always reads the root's flag, so asking any nested foreign table reports the state of the
    ''' whole tree.
    ''' </summary>
    Friend ReadOnly Property TablesActivated() As Boolean
        Get
            Return Me.FindTopMostParent().myTablesActivated
        End Get

    End Property
    Friend ReadOnly Property FieldsActivated() As Boolean
        Get
            Return Me.FindTopMostParent().myFieldsActivated
        End Get
    End Property



    ''' <summary>
    ''' Primary-key values as last loaded by GetFromDatabaseToInputString, or as filled in by the
    ''' update cascade, indexed like PrimaryFields.
    ''' </summary>
    Private mySearchPrimary As New ISStringArray
    Default Friend ReadOnly Property SearchPrimary(ByVal i As Integer) As String
        Get
            Return mySearchPrimary(i)
        End Get
    End Property



    ''' <summary>
    ''' Own fields plus the fields of every attached foreign table, gathered when each one was
    ''' attached.
    ''' </summary>
    Private myAllFields As New ISFieldArray
    ''' <summary>
    ''' The next three lists are built on first read and then kept, so fields or foreign links added
    ''' after that first read are not reflected in them.
    ''' </summary>
    Private myNotPrimaryFields As ISFieldArray = Nothing
    Private myPureFields As ISFieldArray = Nothing
    Private myNotForeignFields As ISFieldArray = Nothing
    Private myFields As New ISFieldArray
    Private myPrimaryFields As New ISFieldArray
    ''' <summary>
    ''' This table's fields that reference some foreign table's primary key.
    ''' </summary>
    Private myForeignFields As New ISFieldArray
    ''' <summary>
    ''' Filled on a foreign-table instance: the referencing fields in its parent that point at this
    ''' table's primary key, in key order.
    ''' </summary>
    Private myParentPrimaryfields As New ISFieldArray

    Friend ReadOnly Property AllFields() As ISFieldArray
        Get
            Return myAllFields
        End Get
    End Property
    Friend ReadOnly Property PrimaryFields() As ISFieldArray
        Get
            Return myPrimaryFields
        End Get
    End Property
    Friend ReadOnly Property ForeignFields() As ISFieldArray
        Get
            Return myForeignFields
        End Get
    End Property

    ''' <summary>
    ''' Own fields that are not used as foreign-key references, compared by reference.
    ''' </summary>
    Friend ReadOnly Property NotForeignFields() As ISFieldArray
        Get
            If (myNotForeignFields Is Nothing) Then
                Dim tmp As New ISFieldArray
                For i As Integer = 1 To myFields.Size()
                    Dim NotForeign As Boolean = True
                    For j As Integer = 1 To Me.ForeignFields.Size()
                        If (Me.ForeignFields.elements(j) Is myFields.elements(i)) Then
                            NotForeign = False
                        End If
                    Next
                    If (NotForeign) Then tmp.Add(myFields.elements(i))
                Next
                myNotForeignFields = tmp
                Return myNotForeignFields
            Else
                Return myNotForeignFields
            End If
        End Get
    End Property

    ''' <summary>
    ''' Own fields that are neither foreign-key references nor primary-key fields.
    ''' </summary>
    Friend ReadOnly Property PureFields() As ISFieldArray
        Get
            If (myPureFields Is Nothing) Then
                Dim tmp As New ISFieldArray
                For i As Integer = 1 To myFields.Size()
                    Dim IsPure As Boolean = True
                    For j As Integer = 1 To Me.ForeignFields.Size()
                        If (Me.ForeignFields.elements(j) Is myFields.elements(i)) Then
                            IsPure = False
                        End If
                    Next
                    For j As Integer = 1 To Me.PrimaryFields.Size()
                        If (Me.PrimaryFields.elements(j) Is myFields.elements(i)) Then
                            IsPure = False
                        End If
                    Next
                    If (IsPure) Then tmp.Add(myFields.elements(i))
                Next
                myPureFields = tmp
                Return myPureFields
            Else
                Return myPureFields
            End If
        End Get
    End Property
    ''' <summary>
    ''' Own fields that are not in PrimaryFields.
    ''' </summary>
    Friend ReadOnly Property NotPrimaryFields() As ISFieldArray
        Get
            If (myNotPrimaryFields Is Nothing) Then
                Dim tmp As New ISFieldArray
                For i As Integer = 1 To Me.myFields.Size()
                    Dim IsPrimary As Boolean = False
                    For j As Integer = 1 To Me.PrimaryFields.Size()
                        If (Me.PrimaryFields.elements(j) Is myFields.elements(i)) Then
                            IsPrimary = True
                        End If
                    Next
                    If (Not IsPrimary) Then
                        tmp.Add(myFields.elements(i))
                    End If
                Next
                myNotPrimaryFields = tmp
                Return myNotPrimaryFields
            Else
                Return myNotPrimaryFields
            End If
        End Get
    End Property
    Friend ReadOnly Property Fields() As ISFieldArray
        Get
            Return myFields
        End Get
    End Property
    Friend ReadOnly Property ParentPrimaryfields() As ISFieldArray
        Get
            Return myParentPrimaryfields
        End Get

    End Property
    ''' <summary>
    ''' Resets only this table's own fields, and foreign tables are left alone.
    ''' </summary>
    Friend Sub Reset()
        For i As Integer = 1 To myFields.Size()
            myFields.elements(i).Reset()
        Next
    End Sub




    ''' <summary>
    ''' Reads this table's own fields and then the primary-key fields of each direct foreign table,
    ''' which carry the selected foreign-key values.
    ''' </summary>
    Friend Sub GetInput()
        Dim i, j As Integer
        For i = 1 To myFields.Size()
            myFields.elements(i).GetInput()
        Next
        For i = 1 To myForeignTable.Size()
            For j = 1 To myForeignTable.elements(i).PrimaryFields.Size()
                myForeignTable.elements(i).PrimaryFields.elements(j).GetInput()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Mirrors GetInput: own fields first, then each direct foreign table's primary-key fields.
    ''' </summary>
    Friend Sub GiveOuput()
        Dim i, j As Integer
        For i = 1 To myFields.Size()
            myFields.elements(i).GiveOutput()
        Next
        For i = 1 To myForeignTable.Size()
            For j = 1 To myForeignTable.elements(i).PrimaryFields.Size()
                myForeignTable.elements(i).PrimaryFields.elements(j).GiveOutput()
            Next
        Next
    End Sub


    ''' <summary>
    ''' Uses reflection over the public fields of the runtime type. Each one that holds an ISField
    ''' with an empty Name takes the field's identifier as both Name and Alias; for example, a
    ''' public field Price becomes Name and Alias "Price". Fields that were already named are left
    ''' alone.
    ''' </summary>
    Friend Sub GiveFieldNameAndAlias()
        For i As Integer = 0 To Me.GetType.GetFields.Length - 1
            If (theTypeof(GetType(ISField), Me.GetType().GetFields()(i).FieldType()) AndAlso (TryCast(Me.GetType().GetFields()(i).GetValue(Me), ISField) IsNot Nothing) _
                AndAlso TryCast(Me.GetType().GetFields()(i).GetValue(Me), ISField).Name = "") Then
                DirectCast(Me.GetType().GetFields()(i).GetValue(Me), ISField).SetName((Me.GetType().GetFields()(i).Name))
                DirectCast(Me.GetType().GetFields()(i).GetValue(Me), ISField).SetAlias(Me.GetType().GetFields()(i).Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one "Caption=InputString" line per own field to the console.
    ''' </summary>
    Friend Sub PrintAllInputString()
        For i As Integer = 1 To Fields.Size()
            Console.WriteLine(Fields.elements(i).Caption + "=" + Fields.elements(i).InputString)
        Next
    End Sub
    ''' <summary>
    ''' Every table in AllForeignTable must be registered in this table's system. Two distinct
    ''' foreign-table instances with the same alias cause a throw, and duplicate field aliases are
    ''' made distinct before the tree is marked as activated.
    ''' </summary>
    Protected Friend Overridable Sub ActivateTables()
        Dim i, j As Integer
        If (Not Me.ParentISystem Is Nothing) Then
            ' Only runs when this table has a system; foreign-table instances made by the third
            ' constructor never get one.
            For i = 1 To Me.AllForeignTable.Size()
                CheckExistInSystem(Me.AllForeignTable.elements(i))
            Next
        End If
        Dim StringTableParent As String
        Dim StringTableParent2 As String
        Dim StringTableParentRelate As ISTable
        Dim StringTableAlias As String
        Dim StringTableCaption As String
        For i = 1 To Me.AllForeignTable.Size()
            For j = 1 To Me.AllForeignTable.Size()
                If (Not Me.AllForeignTable.elements(i) Is Me.AllForeignTable.elements(j)) Then

                    ' The message names both tables by their ancestor caption path, built by
                    ' ParentPath.
                    If (Me.AllForeignTable.elements(i).Alias = Me.AllForeignTable.elements(j).Alias) Then
                        StringTableParentRelate = Me.AllForeignTable.elements(i)
                        StringTableParent = Me.ParentPath(StringTableParentRelate)
                        StringTableParentRelate = Me.AllForeignTable.elements(j)
                        StringTableParent2 = Me.ParentPath(StringTableParentRelate)
                        StringTableAlias = StringTableParentRelate.Alias
                        Throw New System.Exception("Because the table '" + StringTableParent + "' and '" + StringTableParent2 + "' has the same alias name '" + StringTableAlias + "', Please supply another alias for them by using SetAlias")

                    End If
                    If (Me.AllForeignTable.elements(i).Caption = Me.AllForeignTable.elements(j).Caption) Then
                        StringTableParentRelate = Me.AllForeignTable.elements(i)
                        StringTableParent = Me.ParentPath(StringTableParentRelate) + "." + StringTableParentRelate.Caption
                        StringTableParentRelate = Me.AllForeignTable.elements(j)
                        StringTableParent2 = Me.ParentPath(StringTableParentRelate) + "." + StringTableParentRelate.Caption
                        StringTableCaption = StringTableParentRelate.Caption
                    End If
                End If

            Next

        Next
        ' Distinct fields with equal aliases are both prefixed with their own table's alias. For
        ' example, "Id" in tables aliased "Order" and "Customer" become "OrderId" and
        ' "CustomerId", so the later (j, i) pass finds them different.
        For i = 1 To Me.AllFields.Size()
            For j = 1 To Me.AllFields.Size()
                If (Not Me.AllFields.elements(i) Is Me.AllFields.elements(j)) Then
                    If (Me.AllFields.elements(i).Alias = Me.AllFields.elements(j).Alias) Then
                        Me.AllFields.elements(i).SetAlias(Me.AllFields.elements(i).ParentTable.Alias + Me.AllFields.elements(i).Alias)
                        Me.AllFields.elements(j).SetAlias(Me.AllFields.elements(j).ParentTable.Alias + Me.AllFields.elements(j).Alias)
                    End If
                    If (Me.AllFields.elements(i).Caption = Me.AllFields.elements(j).Caption) Then
                    End If
                End If
            Next
        Next

        ' Only this table's flag is set, and because TablesActivated reads the root, only the
        ' root's call affects the tree.
        myTablesActivated = True
    End Sub
    ''' <summary>
    ''' Must run after ActivateTables. Every field in the tree needs a Name, and any alias clash
    ''' that is still left after ActivateTables added its table prefixes causes a throw.
    ''' </summary>
    Friend Sub ActivateFields()
        If (Not Me.TablesActivated) Then
            Throw New System.Exception("You can activate fields before tables are not activated")
        End If
        Dim StringFieldParent As String
        Dim StringFieldParent2 As String
        For i As Integer = 1 To AllFields.Size()
            If (AllFields.elements(i).Name = "") Then
                Throw New Exception("You should give a field name or run GiveFieldNameAndAlias before ActivateFields")
            End If
            For j As Integer = 1 To AllFields.Size()
                If (Not AllFields.elements(i) Is AllFields.elements(j)) Then
                    If (AllFields.elements(i).Alias = AllFields.elements(j).Alias) Then
                        StringFieldParent = Me.ParentPath(AllFields.elements(i).ParentTable) + AllFields.elements(i).Alias
                        StringFieldParent2 = Me.ParentPath(AllFields.elements(j).ParentTable) + AllFields.elements(i).Alias
                        Throw New System.Exception("Because the field '" + StringFieldParent + "' and '" + StringFieldParent2 + "' has the same alias name '" + AllFields.elements(i).Alias + "', Please supply another alias for them by using SetAlias")
                    End If
                    If (AllFields.elements(i).Caption = AllFields.elements(j).Caption) Then
                        StringFieldParent = Me.ParentPath(AllFields.elements(i).ParentTable) + AllFields.elements(i).Caption
                        StringFieldParent2 = Me.ParentPath(AllFields.elements(j).ParentTable) + AllFields.elements(i).Caption
                    End If
                End If
            Next


        Next
        myFieldsActivated = True
    End Sub
    ''' <summary>
    ''' Blocked once the root is activated, because ActivateTables has already checked aliases.
    ''' </summary>
    Friend Sub SetAlias(ByVal [Alias] As String)
        If (Me.FindTopMostParent().TablesActivated) Then
            Throw New Exception("SetAlias is not availiable after its TopMostParentTable's TablesActivated is true")
        End If
        myAlias = [Alias]
    End Sub
    Friend Sub SetCaption(ByVal Caption As String)
        If (Me.FindTopMostParent().TablesActivated) Then
            Throw New Exception("SetCaption is not availiable after its TopMostParentTable's TablesActivated is true")
        End If
        myCaption = Caption
    End Sub
    ''' <summary>
    ''' This has no activation check. It prefixes every field alias in AllFields, so alias "B" turns
    ''' a field "Id" into "BId", and calling it again stacks the prefix.
    ''' </summary>
    Friend Sub SetAliasAndFieldConcat(ByVal [Alias] As String)
        myAlias = [Alias]
        For i As Integer = 1 To AllFields.Size()
            AllFields.elements(i).SetAlias([Alias] + AllFields.elements(i).Alias)
        Next
    End Sub
    ''' <summary>
    ''' Same as SetAliasAndFieldConcat, but for captions.
    ''' </summary>
    Friend Sub SetCaptionAndFieldConcat(ByVal Caption As String)
        myCaption = Caption
        For i As Integer = 1 To AllFields.Size()
            AllFields.elements(i).SetCaption(Caption + AllFields.elements(i).Caption)
        Next
    End Sub
    ''' <summary>
    ''' Follows ParentTable links up to the table that has none.
    ''' </summary>
    Friend Function FindTopMostParent() As ISTable
        Dim t As ISTable = Me
        While (Not t.ParentTable Is Nothing)
            t = t.ParentTable
        End While
        Return t
    End Function
    ''' <summary>
    ''' Select list of this table's own fields, in field order.
    ''' </summary>
    Friend Function GenerateISSelect() As ISSelectArray
        Dim rtn As New ISSelectArray
        For i As Integer = 1 To Me.myFields.Size()
            rtn.Add(Me.myFields.elements(i))
        Next i
        Return rtn
    End Function
    ''' <summary>
    ''' Builds a foreign-table instance and attaches it to parrentTable. Name, caption and alias are
    ''' copied from the table of the same runtime type registered in the system; if several match,
    ''' the last one wins. The new instance itself is not registered, so its ParentISystem stays
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal parrentTable As ISTable, ByVal myForeignFields() As ISField, Optional ByVal myTogetherDeleteOrNot As Boolean = False, Optional ByVal myCopyFromRelated As Boolean = False)


        Dim flag As Boolean = True
        Dim i As Integer
        Dim toptable As ISTable = parrentTable
        ' parrentTable may itself be a foreign-table instance without a system, so the loop climbs
        ' until it reaches a table that has one.
        While (toptable.ParentISystem Is Nothing)
            toptable = toptable.ParentTable
        End While
        Dim myTables As ISTableArray = toptable.ParentISystem.myTables
        For i = 1 To myTables.Size()
            If (Me.GetType Is myTables.elements(i).GetType) Then
                Me.myName = myTables.elements(i).myName
                Me.myCaption = myTables.elements(i).myCaption
                Me.myAlias = myTables.elements(i).myAlias
                flag = False
            End If
        Next
        If (flag) Then
            Throw New System.Exception("For adding a foreign table, this type of foreign table must exist in MySystem!(construct the table in the suitable order)")
        End If
        parrentTable.AddForeignTable(Me, myForeignFields, myTogetherDeleteOrNot, myCopyFromRelated)
    End Sub


#Region "Database Operation"
    ''' <summary>
    ''' Errors are collected and returned rather than thrown. Verification runs with isInsert True,
    ''' so auto-increment number fields are skipped. The row is written only when verification
    ''' passes and the key is not already present.
    ''' </summary>
    Protected Friend Overridable Function InsertRecord(ByVal c As ISConnection) As ISError
        Dim TotalError As ISError = New ISError()

        TotalError.Concatenate(VerifyTable(True, c))

        If ((TotalError.Size() = 0) AndAlso (c.PrimaryKeyExistWithoutAutoIncrement(Me))) Then
            Dim i As Integer
            Dim ErrorString As String = ""
            For i = 1 To Me.PrimaryFields.Size()
                ' Builds the list of key captions. Captions "Id" and "Code" give ",Id,Code", and
                ' Mid(..., 2) drops the leading comma to give "Id,Code".
                ErrorString = ErrorString & "," & Me.PrimaryFields.elements(i).Caption
            Next
            If (ErrorString.Length > 0) Then
                ErrorString = Mid(ErrorString, 2)
            End If
            TotalError.Add(ErrorString, ErrorType.InsertPrimaryAlreadyExist)
        End If


        If (TotalError.Size() = 0) Then
            c.InsertUnsafe(Me, True)
        End If
        Return TotalError
    End Function

    ''' <summary>
    ''' With withTransaction, the whole delete cascade runs in one transaction. An exception rolls
    ''' back and is rethrown, any returned error rolls back, and only an empty result commits. The
    ''' recursion goes through DeleteRecordWithoutTransaction so that no nested transaction is
    ''' opened.
    ''' </summary>
    Friend Overridable Function DeleteRecord(ByVal c As ISConnection, Optional ByVal withTransaction As Boolean = True) As ISError
        If (withTransaction) Then
            c.BeginTransaction()
            Dim resulterror As ISError
            Try
                resulterror = Me.DeleteRecordWithoutTransaction(c)
            Catch
                c.RollBackTransaction()
                Throw
            End Try
            If (resulterror.Size() = 0) Then
                c.CommitTransaction()
            Else
                c.RollBackTransaction()
            End If
            Return resulterror
        Else
            Return Me.DeleteRecordWithoutTransaction(c)
        End If

    End Function


    ''' <summary>
    ''' Updates the stored row. When IncludePrimary is set, the row is found by the snapshot in
    ''' SearchPrimary, so the key itself can change; a changed key is then pushed to every table
    ''' that references this one. Without IncludePrimary, the row is found by the current key
    ''' InputString.
    ''' </summary>
    Protected Friend Overridable Function UpdateRecord(ByVal c As ISConnection, Optional ByVal UpdateFields As ISFieldArray = Nothing, Optional ByVal IncludePrimary As Boolean = False) As ISError
        Dim i As Integer
        Dim ifnotequal As Boolean
        Dim TotalError As New ISError
        Dim ErrorString As String
        If (UpdateFields IsNot Nothing) Then
            ' A primary field inside UpdateFields is only allowed when IncludePrimary is set.
            For i = 1 To UpdateFields.Size()
                Dim isprimary As Boolean = False
                For j As Integer = 1 To Me.PrimaryFields.Size()
                    If (UpdateFields.elements(i) Is Me.PrimaryFields.elements(j)) Then
                        isprimary = True
                    End If
                Next
                If (isprimary And Not IncludePrimary) Then
                    Throw New System.Exception("The fields to update cannot be the primary fields.  Please set IncludePrimaryKey to update primary fields!")
                End If
            Next
        End If
        'Database Update Judge security
        If (IncludePrimary And Not Me.AbleToGet And Not DeliverVersion) Then
            Throw New System.Exception("You cannot update a record including the primary key before you can successfully getFromDatabasetoInputString!")
        End If

        ' ifnotequal becomes True when any primary InputString differs from the snapshot. For
        ' example, a key Id loaded as "5" and now set to "7" counts as a key change.
        ifnotequal = False
        For i = 1 To Me.PrimaryFields.Size()
            If (Not Me.PrimaryFields.elements(i).InputString = Me.SearchPrimary(i)) Then
                ifnotequal = True
            End If
        Next
        If (Not DeliverVersion And Me.PrimaryFields.Size = 0) Then
            Throw New Exception("This IStable do not have any primary key to update! You can choose UpdateRecordByFieldAndByFiltrate for updating")
        End If
        ' A key change is refused when the new key already exists; with no key change, a missing
        ' key is an error.
        If (IncludePrimary) Then
            If (ifnotequal And c.PrimaryKeyExist(Me)) Then
                ErrorString = ""
                For i = 1 To Me.PrimaryFields.Size()
                    ErrorString = ErrorString + "," + Me.PrimaryFields.elements(i).Caption
                Next
                If (ErrorString.Length > 0) Then
                    ErrorString = Mid(ErrorString, 2)
                End If
                TotalError.Add(ErrorString, ErrorType.UpdateIncludePrimaryKeyPrimaryKeyAlreadyExist)
                Return TotalError
            End If
        Else
            If Not c.PrimaryKeyExist(Me) Then
                ErrorString = ""
                For i = 1 To Me.PrimaryFields.Size()
                    ErrorString = ErrorString + "," + Me.PrimaryFields.elements(i).Caption
                Next
                If (ErrorString.Length > 0) Then
                    ErrorString = Mid(ErrorString, 2)
                End If
                TotalError.Add(ErrorString, ErrorType.UpdatePrimaryKeyNotExist)
                Return TotalError
            End If
        End If

        ' To Confirm user entered Updatefields inputstring is Right, Even the reader read a changeken field.
        If (Not IncludePrimary AndAlso UpdateFields IsNot Nothing) Then
            c.GetFromDatabaseToInputString(Me, UpdateFields)
        End If

        TotalError.Concatenate(VerifyTable(False, c))

        ' Conditions use SearchPrimary (the old key) when IncludePrimary is set, and otherwise the
        ' current InputString.
        If (TotalError.Size() = 0) Then
            Dim concatString As ISConcatAnd = New ISConcatAnd
            For i = 1 To Me.PrimaryFields.Size()
                If (IncludePrimary) Then
                    concatString.Add(New ISOperator(Me.PrimaryFields.elements(i), Me.SearchPrimary(i), OperatorType.Equal, False))
                Else
                    concatString.Add(New ISOperator(Me.PrimaryFields.elements(i), Me.PrimaryFields.elements(i).InputString, OperatorType.Equal, False))
                End If
            Next
            c.UpdateUnsafe(Me, concatString, Nothing)
            ' The cascade runs only when a key update actually changed the key.
            If (IncludePrimary And ifnotequal) Then
                If (Me.ParentISystem Is Nothing) Then
                    Throw New System.Exception(" My System is nothing. it is error")
                End If
                Dim pointer As ISTableArray
                pointer = Me.ParentISystem.WhoPointTo(Me)
                For i = 1 To pointer.Size()
                    Dim j As Integer
                    For j = 1 To pointer.elements(i).myAllForeignTable.Size()
                        ' Links are matched by the type's full name across AllForeignTable, so
                        ' nested references are reached too, and CopyFromRelated links are
                        ' skipped.
                        If (pointer.elements(i).myAllForeignTable.elements(j).GetType().FullName = Me.GetType().FullName AndAlso Not pointer.elements(i).myAllForeignTable.elements(j).CopyFromRelated) Then
                            Dim ConcatString1 As ISConcatAnd = New ISConcatAnd
                            Dim childUpdateFields As ISFieldArray = New ISFieldArray
                            Dim StringInput As String
                            ' For each key part, the referencing table's own field with the same
                            ' Name as the foreign primary field is matched against the old key,
                            ' and the foreign instance's primary field takes the new key.
                            For q As Integer = 1 To pointer.elements(i).myAllForeignTable.elements(j).PrimaryFields.Size()
                                StringInput = Me.PrimaryFields.elements(q).InputString
                                StringInput = Me.SearchPrimary(q)
                                pointer.elements(i).myAllForeignTable.elements(j).PrimaryFields.elements(q).InputString = Me.PrimaryFields.elements(q).InputString
                                Dim fg As Integer
                                'Change the son table
                                For fg = 1 To pointer.elements(i).Fields.Size()
                                    If (pointer.elements(i).myAllForeignTable.elements(j).PrimaryFields.elements(q).Name = pointer.elements(i).Fields.elements(fg).Name) Then
                                        ConcatString1.Add(New ISOperator(pointer.elements(i).Fields.elements(fg), StringInput, OperatorType.Equal, False))
                                        Exit For
                                    End If
                                Next
                                childUpdateFields.Add(pointer.elements(i).myAllForeignTable.elements(j).PrimaryFields.elements(q))
                            Next
                            Dim temp As Integer

                            ' With no primary key in the referencing table, its rows cannot be
                            ' updated one at a time, so one bulk update sets the new key values on
                            ' every matching row.
                            If (pointer.elements(i).PrimaryFields.Size() = 0) Then
                                c.UpdateUnsafe(pointer.elements(i), ConcatString1, childUpdateFields)
                                Continue For
                            End If
                            Dim readmyrecord As ISSelectArray = New ISSelectArray
                            Dim rt As Silverlight.DataTable = c.Query(pointer.elements(i), ConcatString1, Nothing, Nothing, False, Nothing)
                            ' DataTable rows are zero-based, hence temp - 1. Each matching row's
                            ' key goes into mySearchPrimary as the snapshot, and its columns, read
                            ' by field alias, go into the fields' InputString.
                            For temp = 1 To rt.Rows.Count
                                Dim p As Integer
                                For p = 1 To pointer.elements(i).PrimaryFields.Size()
                                    If (rt.Rows.Item(temp - 1)(pointer.elements(i).PrimaryFields.elements(p).Alias) Is DBNull.Value) Then
                                        pointer.elements(i).mySearchPrimary(p) = Nothing
                                    Else
                                        pointer.elements(i).mySearchPrimary(p) = CType(rt.Rows.Item(temp - 1)(pointer.elements(i).PrimaryFields.elements(p).Alias), String)
                                    End If
                                Next
                                'Update Nonforeign Fields which are not primary is better here.
                                For p = 1 To pointer.elements(i).Fields.Size()
                                    If (rt.Rows.Item(temp - 1)(pointer.elements(i).Fields.elements(p).Alias) Is DBNull.Value) Then
                                        pointer.elements(i).Fields.elements(p).InputString = Nothing
                                    Else
                                        pointer.elements(i).Fields.elements(p).InputString = CType(rt.Rows.Item(temp - 1)(pointer.elements(i).Fields.elements(p).Alias), String)
                                    End If
                                Next


                                ' The referencing fields take the new key, so that the recursive
                                ' call writes it; the recursion cascades further only if the
                                ' child's own key then differs from its snapshot.
                                For p = 1 To pointer.elements(i).myAllForeignTable.elements(j).ParentPrimaryfields.Size()
                                    pointer.elements(i).myAllForeignTable.elements(j).ParentPrimaryfields.elements(p).InputString = Me.PrimaryFields.elements(p).InputString
                                Next
                                pointer.elements(i).AbleToGet = True
                                Dim NewError As ISError = pointer.elements(i).UpdateRecord(c, childUpdateFields, True)
                                TotalError.Concatenate(NewError)
                            Next
                        End If
                    Next
                Next
            End If
        End If
        Return TotalError
    End Function

    ''' <summary>
    ''' When the key is missing, an error is returned and nothing is deleted. Otherwise each
    ''' referencing link, through direct foreign tables only, is either deleted with this row when
    ''' its TogetherDeleteOrNot flag is set, or blocks the delete when any referencing row exists.
    ''' This row itself is deleted last, and only if no error was collected.
    ''' </summary>
    Protected Friend Overridable Function DeleteRecordWithoutTransaction(ByVal c As ISConnection) As ISError

        If (Not DeliverVersion And Me.PrimaryFields.Size = 0) Then
            Throw New Exception("This IStable do not have any primary key to delete! You can choose DeleteRecordByFiltrate for deleting")
        End If
        Dim TotalError As New ISError
        If Not c.PrimaryKeyExist(Me) Then
            Dim ErrorString As String = ""
            For i As Integer = 1 To Me.PrimaryFields.Size()
                ErrorString = ErrorString + "," + Me.PrimaryFields.elements(i).Caption
            Next
            If (ErrorString.Length > 0) Then
                ErrorString = Mid(ErrorString, 2)
            End If
            TotalError.Add(ErrorString, ErrorType.DeletePrimaryKeyNotExist)
        Else

            ' to see if any foreign table associates with the thistable. If YES and any field in thistable（generate a
            ' Concatand）associate with the field in the foreign table, Then either deletes thistable's record and associate record
            ' or return a string ，or delete
            If (Me.ParentISystem Is Nothing) Then
                Throw New System.Exception(" My System is nothing. it is error")
            End If
            Dim pointer As ISTableArray
            pointer = Me.ParentISystem.WhoPointTo(Me)
            Dim i, j, q As Integer
            For i = 1 To pointer.Size
                For j = 1 To pointer.elements(i).myForeignTable.Size()
                    If (pointer.elements(i).myForeignTable.elements(j).GetType().FullName = Me.GetType().FullName AndAlso Not pointer.elements(i).myForeignTable.elements(j).CopyFromRelated) Then
                        Dim ConcatString As ISConcatAnd = New ISConcatAnd
                        Dim StringInput As String
                        For q = 1 To pointer.elements(i).myForeignTable.elements(j).PrimaryFields.Size()
                            StringInput = Me.PrimaryFields.elements(q).InputString
                            pointer.elements(i).myForeignTable.elements(j).PrimaryFields.elements(q).InputString = Me.PrimaryFields.elements(q).InputString
                            ConcatString.Add(New ISOperator(pointer.elements(i).myForeignTable.elements(j).PrimaryFields.elements(q), StringInput, OperatorType.Equal, False))
                        Next
                        ' The flag at index j is the one stored for myForeignTable.elements(j)
                        ' when that link was added.
                        If (pointer.elements(i).priTogetherDeleteOrNot.elements(j)) Then
                            Dim readmyrecord As ISSelectArray = New ISSelectArray
                            ' Referencing rows that have a key are deleted one by one, so that
                            ' their own dependents are handled recursively; without a key they are
                            ' deleted in bulk.
                            If (pointer.elements(i).PrimaryFields.Size() > 0) Then
                                Dim ID As Integer
                                For ID = 1 To pointer.elements(i).PrimaryFields.Size()
                                    readmyrecord.Add(pointer.elements(i).PrimaryFields.elements(ID))
                                Next
                                Dim temp As Integer
                                ' The selected columns follow PrimaryFields order, so column p - 1
                                ' fills PrimaryFields(p).
                                Dim rt As Silverlight.DataTable = c.Query(readmyrecord, ConcatString, Nothing, Nothing, False)
                                For temp = 1 To rt.Rows.Count
                                    Dim p As Integer
                                    For p = 1 To pointer.elements(i).PrimaryFields.Size()
                                        pointer.elements(i).PrimaryFields.elements(p).InputString = CStr(rt.Rows.Item(temp - 1)(p - 1))
                                    Next
                                    Dim NewError As ISError = pointer.elements(i).DeleteRecordWithoutTransaction(c)
                                    TotalError.Concatenate(NewError)
                                Next
                            Else
                                c.DeleteUnSafe(pointer.elements(i), ConcatString)
                            End If
                        Else
                            ' A link that does not cascade blocks the delete: the first
                            ' referencing table found with matching rows ends the method with an
                            ' error naming that table.
                            Dim myread As Silverlight.DataTable = c.Query(pointer.elements(i), ConcatString, Nothing, Nothing, False, Nothing)
                            If (myread.Rows.Count > 0) Then
                                TotalError.Add(pointer.elements(i).Caption, ErrorType.DeleteOtherTableReferThisRecord)
                                Return TotalError
                            End If
                        End If

                    End If
                Next
            Next

        End If
        Dim concatString1 As ISConcatAnd = New ISConcatAnd
        For i As Integer = 1 To Me.PrimaryFields.Size()
            concatString1.Add(New ISOperator(Me.PrimaryFields.elements(i), Me.PrimaryFields.elements(i).InputString, OperatorType.Equal, False))
        Next
        If (TotalError.Size() = 0) Then
            c.DeleteUnSafe(Me, concatString1)
        End If

        Return TotalError
    End Function


    ''' <summary>
    ''' Overridable hook with an empty body; RunSampleRecord exposes it to callers in the assembly.
    ''' </summary>
    Protected Overridable Sub SampleRecord(ByVal c As ISConnection)
    End Sub
    Friend Sub RunSampleRecord(ByVal c As ISConnection)
        SampleRecord(c)
    End Sub
    ''' <summary>
    ''' Loads the stored row for the current key into the fields through c.GetField. On success it
    ''' sets AbleToGet and copies the key InputStrings into mySearchPrimary, the snapshot
    ''' UpdateRecord uses to detect a key change.
    ''' </summary>
    Friend Function GetFromDatabaseToInputString(ByVal c As ISConnection, Optional ByVal updatefields As ISFieldArray = Nothing) As ISError
        Dim TotalError As New ISError
        If (Not c.PrimaryKeyExist(Me)) Then
            Dim ErrorString As String = ""
            For i As Integer = 1 To Me.PrimaryFields.Size
                ErrorString = ErrorString + "," + Me.PrimaryFields.elements(i).Caption
            Next
            If (ErrorString.Length > 0) Then
                ErrorString = Mid(ErrorString, 2)
            End If
            TotalError.Add(ErrorString, ErrorType.GetFromDatabasetoInputStringPrimaryKeyNotExist)
        Else
            c.GetField(Me, updatefields)
            If (TotalError.Size() = 0) Then
                Me.AbleToGet = True
                For i As Integer = 1 To Me.PrimaryFields.Size()
                    Me.mySearchPrimary(i) = Me.PrimaryFields.elements(i).InputString
                Next
            Else
                For i As Integer = 1 To Me.NotPrimaryFields.Size()
                    Me.NotPrimaryFields.elements(i).Reset()
                Next
                Me.AbleToGet = False
            End If
        End If
        Return TotalError
    End Function
    ''' <summary>
    ''' Field-level checks first, then the foreign-key existence checks against the database, with
    ''' both error sets merged.
    ''' </summary>
    Friend Function VerifyTable(ByVal isInsert As Boolean, ByVal c As ISConnection, Optional ByVal VerifyFields As ISFieldArray = Nothing) As ISError
        Dim TotalError As ISError = Me.VerifyTableFields(isInsert, VerifyFields)

        TotalError.Concatenate(Me.VerifyWithDatabase(c))
        Return TotalError
    End Function

    ''' <summary>
    ''' For each direct foreign table whose referenced key is not found, an error is raised unless
    ''' at least one of the referencing fields is null and allows null. For example, with two
    ''' referencing fields of which one is null and nullable, no error is reported.
    ''' </summary>
    Private Function VerifyWithDatabase(ByVal c As ISConnection) As ISError
        Dim IsError As Boolean
        Dim i, j As Integer
        Dim TotalError As New ISError
        For i = 1 To Me.myForeignTable.Size()

            'Foreign Table Primary Key Exist
            If Not c.ForeignTablePrimaryKeyExist(Me.myForeignTable.elements(i)) Then
                'Even if foreign table primary not exist, we can judge whether the foreign primary key is null. If yes, it's ok
                IsError = True
                For j = 1 To Me.myForeignTable.elements(i).ParentPrimaryfields.Size()
                    If (Me.myForeignTable.elements(i).ParentPrimaryfields.elements(j).IsNull And Me.myForeignTable.elements(i).ParentPrimaryfields.elements(j).AllowNull) Then
                        IsError = False
                    End If
                Next
                If (IsError) Then
                    TotalError.Add(Me.myForeignTable.elements(i).Caption, ErrorType.VerifyTableForeignKeyNotExist)
                End If
            End If
        Next
        Return TotalError
    End Function

    ''' <summary>
    ''' When VerifyFields is given, it only confirms by reference that each field belongs to this
    ''' table, throws otherwise, and adds nothing to the result. Without it, every own field is
    ''' verified, except auto-increment ISNumber fields during an insert.
    ''' </summary>
    Public Function VerifyTableFields(ByVal IsInsert As Boolean, Optional ByVal VerifyFields As ISFieldArray = Nothing) As ISError

        Dim i As Integer
        Dim TotalError As New ISError
        If (VerifyFields IsNot Nothing) Then
            For i = 1 To VerifyFields.Size()
                Dim NotOwnField As Boolean = True
                For j As Integer = 1 To myFields.Size()
                    If (VerifyFields.elements(i) Is myFields.elements(j)) Then
                        NotOwnField = False
                    End If
                Next
                If (NotOwnField) Then
                    Throw New System.Exception("The fields should be child of the table that you want to update!")
                End If
            Next
        Else
            For i = 1 To Me.myFields.Size()
                If (TypeOf (myFields.elements(i)) Is ISNumber) And IsInsert Then
                    If (CType(myFields.elements(i), FXClientUDLL.QuabeTec.ISNumber).AutoIncrement) Then
                        Continue For
                    Else
                        TotalError.Concatenate(myFields.elements(i).Verify())
                    End If
                Else
                    TotalError.Concatenate(myFields.elements(i).Verify)
                End If

            Next
        End If
        Return TotalError
    End Function
#End Region

    ''' <summary>
    ''' Throws unless some registered table in the system passes the theTypeof check against F's
    ''' runtime type.
    ''' </summary>
    Private Sub CheckExistInSystem(ByVal F As ISTable)
        Dim i As Integer
        Dim FLAG As Boolean = True
        Dim MyTables As ISTableArray = Me.ParentISystem.myTables
        For i = 1 To MyTables.Size()
            If (theTypeof(F.GetType, MyTables.elements(i).GetType)) Then
                FLAG = False
            End If
        Next
        If (FLAG) Then
            Throw New System.Exception("For adding a foreign table, '" + F.Name + "' must exist in MySystem!(construct the table in the suitable order)")
        End If
    End Sub
    ''' <summary>
    ''' Joins the captions of t's ancestors, root first, and ends with a dot; t's own caption is
    ''' left out. A table under "Order" under "Invoice" gives "Invoice.Order.", and a table with no
    ''' parent gives just the trailing dot.
    ''' </summary>
    Private Function ParentPath(ByVal t As ISTable)
        Dim rtn As String
        While (t.ParentTable IsNot Nothing)
            t = t.ParentTable
            If (rtn <> "") Then
                rtn = t.Caption + "." + rtn
            Else
                rtn = t.Caption
            End If
        End While
        Return rtn + "."
    End Function

End Class
End Namespace
