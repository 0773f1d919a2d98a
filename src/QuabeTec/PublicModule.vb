' Shared helpers that turn ISTable metadata into SQL text, sort and search DataTable rows and
' string arrays in place, and convert values and types. For queries, Analyse clears every related
' table's IsTraverse flag and then marks each table reached by a used field, along with its
' ParentTable chain. TraverseQuery then reads those flags to build the nested join text, so
' Analyse must run first. QueryStringReturnString runs both steps and renders each clause, and
' QueryString, ViewGenerate, QueryJoin and DeleteJoin assemble whole statements. The module also
' keeps shared state: the timing arrays used by MarkLastDifferent and PrintResult, and several
' public settings.
Imports FXClientUDLL.QuabeTec
Imports Silverlight
Namespace QuabeTec
    Public Module PublicModule
        Public Enum AlignmentMethod
            AllLeft
            AllCenter
            AllRight
            Depends
        End Enum

        Public Function CTC(ByVal t As ISTable) As CallISTableClass
            Return New CallISTableClass(t)
        End Function
        ''' <summary>
        ''' Multiplies by 0.3937, so 2.54 gives 0.999998 and 10 gives 3.937.
        ''' </summary>
        Public Function CmToInch(ByVal a As Decimal) As Decimal
            Return a * 0.3937
        End Function
        ''' <summary>
        ''' Walks up BaseType and is True only when b is a strict ancestor of a.
        ''' IsParentType(GetType(String), GetType(Object)) is True, but
        ''' IsParentType(GetType(Object), GetType(Object)) is False, because Object has no BaseType.
        ''' </summary>
        Public Function IsParentType(ByVal a As Type, ByVal b As Type) As Boolean
            If a.BaseType Is Nothing Then
                Return False
            ElseIf a.BaseType Is b Then
                Return True
            End If
            Return IsParentType(a.BaseType, b)
        End Function
        ''' <summary>
        ''' Scans ForeignTable in order from index 1. The first foreign table with no primary fields
        ''' stops the whole search and returns Nothing. A single-field key matches when its name
        ''' equals f. With a composite key containing f, the search recurses into that table's own
        ''' foreign tables and returns only a deeper hit. If nothing matches, the function ends
        ''' without a Return and yields Nothing.
        ''' </summary>
        Public Function FindPrimaryTable(ByVal t As ISTable, ByVal f As String) As ISTable
            Dim i As Integer
            For i = 1 To t.ForeignTable.Size
                If t.ForeignTable(i).PrimaryFields.Size = 0 Then
                    Return Nothing
                ElseIf t.ForeignTable(i).PrimaryFields.Size = 1 Then
                    If t.ForeignTable(i).PrimaryFields(1).Name = f Then
                        Return t.ForeignTable(i)
                    End If
                Else
                    Dim j As Integer
                    For j = 1 To t.ForeignTable(i).PrimaryFields.Size
                        If t.ForeignTable(i).PrimaryFields(j).Name = f Then
                            Dim a As ISTable
                            a = FindPrimaryTable(t.ForeignTable(i), f)
                            If Not a Is Nothing Then
                                Return a
                            End If
                        End If
                    Next
                End If
            Next
        End Function
        ''' <summary>
        ''' Maps DBNull to an empty string and converts everything else with CStr.
        ''' CheckNullToNothing below differs only by returning Nothing for DBNull.
        ''' </summary>
        Public Function CheckNull(ByVal a As Object) As String
            If DBNull.Value Is a Then
                Return ""
            Else
                Return CStr(a)
            End If
        End Function
        ''' <summary>
        ''' Matches by object identity against the table's own Fields only, so fields of related
        ''' tables fail here, unlike the AllFields check used by Analyse. NotExist stays True when
        ''' no match is found, which throws.
        ''' </summary>
        Public Sub CheckFieldsExistInTableFields(ByVal a As ISTable, ByVal f As ISFieldArray)
            Dim i As Integer, j As Integer
            Dim NotExist As Boolean
            For i = 1 To f.Size
                NotExist = True
                For j = 1 To a.Fields.Size
                    If f.elements(i) Is a.Fields(j) Then
                        NotExist = False
                    End If
                Next
                If NotExist = True Then
                    Throw New Exception("You have input the fields that is not fields of the table!!")
                End If
            Next
        End Sub
        Public Function CheckNullToNothing(ByVal a As Object) As String
            If DBNull.Value Is a Then
                Return Nothing
            Else
                Return CStr(a)
            End If
        End Function
        ''' <summary>
        ''' Index 0 is never written, and count points at the last filled slot. Because the arrays
        ''' are sized 100, marks 1 to 100 fit and a 101st throws IndexOutOfRangeException.
        ''' </summary>
        Dim t(100) As Long, s(100) As String
        Dim count As Integer = 0
        ''' <summary>
        ''' Records a label with the current tick count. PrintResult later prints the gap between
        ''' consecutive marks.
        ''' </summary>
        Public Sub MarkLastDifferent(ByVal a As String)
            count = count + 1
            t(count) = Now.Ticks
            s(count) = a
        End Sub
        ''' <summary>
        ''' Prints the first label, then for each later mark prints the tick difference from the
        ''' previous mark divided by 10014400 (formatted 000.00), followed by that mark's label.
        ''' Resetting count to 1 keeps slot 1 as the baseline, so the next mark lands in slot 2.
        ''' </summary>
        Public Sub PrintResult()
            Dim i As Integer
            Console.WriteLine(s(1))
            For i = 2 To count
                Console.WriteLine(Format((t(i) - t(i - 1)) / 10014400, "000.00"))
                Console.WriteLine(s(i))
            Next
            count = 1
        End Sub
        ''' <summary>
        ''' Builds a full select statement for table t. QueryStringReturnString supplies each clause
        ''' with a trailing comma on list parts, and the from text comes back in TablePart as the
        ''' join chain. Where, group by and order by are appended only when their text is non-empty.
        ''' </summary>
        Public Function QueryString(ByVal DBVersion As DatabaseVersion, _
                                    ByVal t As ISTable, _
                                    ByVal SelectStatement As ISSelectArray, _
                                    ByVal WhereStatement As ISExpression, _
                                    ByVal OrderStatement As ISExpressionArray, _
                                    ByVal GroupbyStatement As ISExpressionArray, _
                                    ByVal IsDistinct As Boolean) As String
            Dim SelectPart As String, TablePart As String, GroupPart As String, WherePart As String, OrderPart As String
            Dim Result As String
            QueryStringReturnString(DBVersion, SelectPart, TablePart, WherePart, OrderPart, GroupPart, t, SelectStatement, WhereStatement, OrderStatement, GroupbyStatement)
            ' Each list item was written as "item," so one character is dropped here: "a as [x],b
            ' as [y]," becomes "a as [x],b as [y]". The Len check avoids a negative length on
            ' empty parts.
            If Len(SelectPart) > 0 Then
                SelectPart = Mid(SelectPart, 1, Len(SelectPart) - 1)
            End If
            If Len(GroupPart) > 0 Then
                GroupPart = Mid(GroupPart, 1, Len(GroupPart) - 1)
            End If
            If Len(OrderPart) > 0 Then
                OrderPart = Mid(OrderPart, 1, Len(OrderPart) - 1)
            End If

            If IsDistinct = True Then
                Result = "select distinct " & SelectPart & " from " & TablePart
            Else
                Result = "select " & SelectPart & " from " & TablePart
            End If

            If WherePart.Length > 0 Then
                Result = Result & " where " & WherePart
            End If

            If GroupPart.Length > 0 Then
                Result = Result & " group by " & GroupPart
            End If

            If OrderPart.Length > 0 Then
                Result = Result & " order by " & OrderPart
            End If

            Return Result
        End Function

        ''' <summary>
        ''' Marks t and every ancestor via ParentTable, so TraverseQuery, which starts at the root,
        ''' can reach t through a continuous chain of flagged tables.
        ''' </summary>
        Private Sub SetTraverseSelfToParent(ByVal t As ISTable)
            Dim a As ISTable
            a = t
            Do While (Not a Is Nothing)
                a.IsTraverse = True
                a = a.ParentTable
            Loop
        End Sub

        ''' <summary>
        ''' Matches by object identity against AllFields, which includes related tables. Each match
        ''' flags the field's owning table and its ancestors for joining. Any field without a match
        ''' throws.
        ''' </summary>
        Private Sub PriCheckFieldsExistInTable(ByVal a As ISTable, ByVal f As ISFieldArray)
            Dim i As Integer, j As Integer
            Dim NotExist As Boolean
            For i = 1 To f.Size
                NotExist = True
                For j = 1 To a.AllFields.Size
                    If f.elements(i) Is a.AllFields.elements(j) Then
                        NotExist = False
                        SetTraverseSelfToParent(f.elements(i).ParentTable)
                    End If
                Next
                If NotExist = True Then
                    Throw New Exception("You have input the fields that is not the child of the table or the table related to it")
                End If
            Next
        End Sub

        ''' <summary>
        ''' Resets the flags on the root and on all of AllForeignTable first, so flags from an
        ''' earlier query never add extra joins. It then flags only tables whose fields appear in
        ''' the select, order, group or where parts. Order and group must not be Nothing here; where
        ''' may be.
        ''' </summary>
        Public Sub Analyse(ByVal a As ISTable, _
                           ByVal SelectStatement As ISSelectArray, _
                           ByVal WhereStatement As ISExpression, _
                           ByVal OrderStatement As ISExpressionArray, _
                           ByVal GroupbyStatement As ISExpressionArray)
            Dim i As Integer
            a.IsTraverse = False
            For i = 1 To a.AllForeignTable.Size
                a.AllForeignTable.elements(i).IsTraverse = False
            Next
            For i = 1 To SelectStatement.Size
                PriCheckFieldsExistInTable(a, SelectStatement.elements(i).SelectPart.ConstructFieldList())
            Next
            For i = 1 To OrderStatement.Size
                PriCheckFieldsExistInTable(a, OrderStatement.elements(i).ConstructFieldList())
            Next
            For i = 1 To GroupbyStatement.Size
                PriCheckFieldsExistInTable(a, GroupbyStatement.elements(i).ConstructFieldList())
            Next
            If Not WhereStatement Is Nothing Then
                PriCheckFieldsExistInTable(a, WhereStatement.ConstructFieldList())
            End If
        End Sub
        ''' <summary>
        ''' Appends joins to JoinPart recursively, starting from the root table name when FirstLayer
        ''' is True. Only direct foreign tables with IsTraverse set are joined, and each recursion
        ''' descends into that foreign table's own foreign tables. Every join wraps the previous
        ''' text in parentheses. Two joins produce "((A inner join B on ...) left join C as c1 on
        ''' ...)".
        ''' </summary>
        Public Sub TraverseQuery(ByVal DBVersion As DatabaseVersion, _
                                 ByVal a As ISTable, _
                                 ByRef SelectPart As String, _
                                 ByRef JoinPart As String, _
                                 ByRef GroupPart As String, _
                                 ByRef WherePart As String, _
                                 ByVal FirstLayer As Boolean, _
                                 Optional ByVal ShouldLeftJoin As Boolean = False)
            Dim tempString As String
            Dim name As String, i As Integer, j As Integer
            Dim SplitString As String
            Dim Temp As String
            Dim tempSelectPart As String = Nothing, tempWherePart As String = Nothing, tempGroupPart As String = Nothing

            If DBVersion.GetDatabasetype = DatabaseName.MySql Then
                SplitString = "'"
            Else
                SplitString = "#"
            End If
            name = a.Name
            If FirstLayer = True Then
                JoinPart = a.Name
            End If
            For i = 1 To a.ForeignTable.Size
                If a.ForeignTable(i).IsTraverse = True Then
                    tempString = ""
                    ' Pairs each parent key column with the matching child key column, last pair
                    ' first. With keys k1 and k2, this builds "P.k2=F.k2 and P.k1=F.k1 and ".
                    For j = a.ForeignTable.elements(i).PrimaryFields.Size To 1 Step -1
                        tempString = tempString & a.ForeignTable(i).ParentTable.Alias & "." & a.ForeignTable(i).ParentPrimaryfields(j).Name & "=" & a.ForeignTable(i).Alias & "." & a.ForeignTable(i).PrimaryFields(j).Name & " and "
                    Next
                    ' Drops the last four characters ("and "), leaving the conditions with one
                    ' trailing space. This requires at least one primary field, because an empty
                    ' key would give Mid a negative length.
                    tempString = Mid(tempString, 1, Len(tempString) - 4)
                    ' Uses a left join when a caller above asked for one, or when this foreign key
                    ' allows nulls. Otherwise it uses an inner join.
                    If ShouldLeftJoin = True Then
                        Temp = " left join "
                    Else
                        If a.ForeignTable(i).AllowForeignNull = True Then
                            Temp = " left join "
                        Else
                            Temp = " inner join "
                        End If
                    End If

                    ' Writes "as alias" only when the alias differs from the table name. The
                    ' on-conditions always use the alias.
                    If a.ForeignTable(i).Name = a.ForeignTable(i).Alias Then
                        JoinPart = "(" & JoinPart & Temp & a.ForeignTable(i).Name & " on " & tempString & ")"
                    Else
                        JoinPart = "(" & JoinPart & Temp & a.ForeignTable(i).Name & " as " & a.ForeignTable(i).Alias & " on " & tempString & ")"
                    End If
                    ' The flag passed down comes from this foreign table's AllowForeignNull alone.
                    ' The ShouldLeftJoin value received from above is not forwarded.
                    If a.ForeignTable(i).AllowForeignNull = True Then
                        TraverseQuery(DBVersion, a.ForeignTable.elements(i), tempSelectPart, JoinPart, tempGroupPart, tempWherePart, False, True)
                    Else
                        TraverseQuery(DBVersion, a.ForeignTable.elements(i), tempSelectPart, JoinPart, tempGroupPart, tempWherePart, False, False)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Renders every clause of a table query into the ByRef strings: S (select list), j (from
        ''' and join text), w (where), o (order) and g (group). The select and order lists end with
        ''' a comma for the caller to trim. SelectStatement is required, while missing order and
        ''' group arrays become empty ones.
        ''' </summary>
        Public Sub QueryStringReturnString(ByVal DBVersion As DatabaseVersion, _
            ByRef S As String, _
                                    ByRef j As String, _
                                    ByRef w As String, _
                                    ByRef o As String, _
                                    ByRef g As String, _
                                    ByVal t As ISTable, _
                                    ByVal SelectStatement As ISSelectArray, _
                                    Optional ByVal WhereStatement As ISExpression = Nothing, _
                                    Optional ByVal OrderStatement As ISExpressionArray = Nothing, _
                                    Optional ByVal GroupbyStatement As ISExpressionArray = Nothing)

            Dim i, a As Integer
            If SelectStatement Is Nothing Then
                Throw New Exception("SelectStatement cannot nothing")
            End If
            If OrderStatement Is Nothing Then
                OrderStatement = New ISExpressionArray
            End If
            If GroupbyStatement Is Nothing Then
                GroupbyStatement = New ISExpressionArray
            End If
            g = ""
            Analyse(t, SelectStatement, WhereStatement, OrderStatement, GroupbyStatement)
            ' Only j keeps what TraverseQuery produces. S and g are reset and rebuilt below.
            TraverseQuery(DBVersion, t, S, j, g, Nothing, True, False)
            S = ""
            For a = 1 To SelectStatement.Size
                ' MySQL aliases are wrapped in single quotes, and other databases get square
                ' brackets, for example "x as [Total],".
                If DBVersion.GetDatabasetype = DatabaseName.MySql Then
                    S = S & SelectStatement(a).SelectPart.Generate(DBVersion) & " as '" & SelectStatement(a).Alias & "',"
                Else
                    S = S & SelectStatement(a).SelectPart.Generate(DBVersion) & " as [" & SelectStatement(a).Alias & "],"
                End If
            Next
            o = ""
            For i = 1 To OrderStatement.Size
                o = o & OrderStatement.elements(i).Generate(DBVersion) & ","
            Next
            g = ""
            For i = 1 To GroupbyStatement.Size
                g = g & GroupbyStatement.elements(i).Generate(DBVersion) & ","
            Next
            If WhereStatement Is Nothing Then
                w = ""
            Else
                w = WhereStatement.Generate(DBVersion)
            End If
        End Sub

        ''' <summary>
        ''' Returns the view's own SQL unchanged when no select, where, order or group is given, and
        ''' IsDistinct is ignored in that case. Otherwise it wraps the view SQL as a subquery,
        ''' "select ... from (viewSQL) as alias", and appends the remaining clauses.
        ''' </summary>
        Public Function ViewGenerate(ByVal v As ISView, _
                                     ByVal DBVersion As DatabaseVersion, _
                                     Optional ByVal SelectStatement As ISSelectArray = Nothing, _
                                     Optional ByVal WhereStatement As ISExpression = Nothing, _
                                     Optional ByVal OrderStatement As ISExpressionArray = Nothing, _
                                     Optional ByVal GroupbyStatement As ISExpressionArray = Nothing, _
                                     Optional ByVal IsDistinct As Boolean = False) As String

            Dim SelectPart As String, GroupPart As String, OrderPart As String

            Dim j, i As Integer, WherePart As String
            Dim tempString As String = v.Generate(DBVersion)

            ' And evaluates all four tests, which does no harm here because each test only
            ' compares with Nothing.
            If SelectStatement Is Nothing _
            And WhereStatement Is Nothing _
            And OrderStatement Is Nothing _
            And GroupbyStatement Is Nothing Then
                Return tempString
            End If
            If OrderStatement Is Nothing Then OrderStatement = New ISExpressionArray
            If GroupbyStatement Is Nothing Then GroupbyStatement = New ISExpressionArray

            ' Without a select list, each view field is selected by its name under its alias.
            ' Unlike QueryStringReturnString, MySQL aliases here are left unquoted.
            If SelectStatement Is Nothing Then
                For i = 1 To v.ViewFields.Size
                    If DBVersion.GetDatabasetype <> DatabaseName.MySql Then
                        SelectPart = SelectPart & v.ViewFields.elements(i).name & " as [" & v.ViewFields.elements(i).Alias & "],"
                    Else
                        SelectPart = SelectPart & v.ViewFields.elements(i).name & " as " & v.ViewFields.elements(i).Alias & ","
                    End If
                Next
            Else
                SelectPart = ""
                For i = 1 To SelectStatement.Size
                    If DBVersion.GetDatabasetype <> DatabaseName.MySql Then
                        SelectPart = SelectPart & SelectStatement.elements(i).SelectPart.Generate(DBVersion) & " as [" & SelectStatement.elements(i).Alias & "],"
                    Else
                        SelectPart = SelectPart & SelectStatement.elements(i).SelectPart.Generate(DBVersion) & " as " & SelectStatement.elements(i).Alias & ","
                    End If
                Next
            End If
            OrderPart = ""
            For j = 1 To OrderStatement.Size
                OrderPart = OrderPart & OrderStatement.elements(j).Generate(DBVersion) & ","
            Next
            GroupPart = ""
            For j = 1 To GroupbyStatement.Size
                GroupPart = GroupPart & GroupbyStatement.elements(j).Generate(DBVersion) & ","
            Next
            If WhereStatement Is Nothing Then
                WherePart = ""
            Else
                WherePart = WhereStatement.Generate(DBVersion)
            End If

            If Len(SelectPart) > 0 Then
                SelectPart = Mid(SelectPart, 1, Len(SelectPart) - 1)
            End If
            If Len(GroupPart) > 0 Then
                GroupPart = Mid(GroupPart, 1, Len(GroupPart) - 1)
            End If
            If Len(OrderPart) > 0 Then
                OrderPart = Mid(OrderPart, 1, Len(OrderPart) - 1)
            End If

            If IsDistinct = True Then
                ViewGenerate = "select distinct " & SelectPart & " from (" & tempString & ") as " & v.Alias
            Else
                ViewGenerate = "select " & SelectPart & " from (" & tempString & ") as " & v.Alias
            End If

            If WherePart.Length > 0 Then
                ViewGenerate = ViewGenerate + " where " + WherePart
            End If

            If GroupPart.Length > 0 Then
                ViewGenerate = ViewGenerate + " group by " + GroupPart
            End If

            If OrderPart.Length > 0 Then
                ViewGenerate = ViewGenerate + " order by " + OrderPart
            End If
        End Function
        ''' <summary>
        ''' Collects every field used by the select items and by Ex, then lists each distinct owning
        ''' table in the from clause, separated by commas. Rows are linked only by conditions
        ''' written in Ex. Ex must not be Nothing, and at least one table must be found, because
        ''' otherwise Mid receives a negative length and throws.
        ''' </summary>
        Public Function QueryJoin(ByVal DBVersion As DatabaseVersion, ByVal s As ISSelectArray, ByVal Ex As ISExpression) As String

            Dim i, j As Integer
            Dim ResultSelect, ResultFrom As String
            Dim ResultFields As New ISFieldArray
            Dim SelectFields As ISFieldArray
            Dim t As ISTableArray
            Dim f As ISFieldArray
            For j = 1 To s.Size
                f = s(j).SelectPart.Constructfieldlist
                For i = 1 To f.Size
                    ResultFields.Add(f.elements(i))
                Next
            Next
            SelectFields = Ex.constructfieldlist
            For i = 1 To SelectFields.Size
                ResultFields.Add(SelectFields.elements(i))
            Next
            t = FindUniqueISTable(ResultFields)
            ResultSelect = ""
            For i = 1 To s.Size
                If DBVersion.GetDatabasetype <> DatabaseName.MySql Then
                    ResultSelect = ResultSelect & s(i).SelectPart.Generate(DBVersion) & " as [" & s(i).Alias & "],"
                Else
                    ResultSelect = ResultSelect & s(i).SelectPart.Generate(DBVersion) & " as " & s(i).Alias & ","
                End If
            Next
            For i = 1 To t.Size
                ResultFrom = ResultFrom & t.elements(i).Name & ","
            Next
            ResultFrom = Mid(ResultFrom, 1, Len(ResultFrom) - 1)
            ResultSelect = Mid(ResultSelect, 1, Len(ResultSelect) - 1)
            Return "Select " & ResultSelect & " from " & ResultFrom & " where " & Ex.Generate(DBVersion)
        End Function

        ''' <summary>
        ''' Builds the from list only from tables whose fields appear in Ex, so t is listed there
        ''' only if Ex references it. Access and MySQL 4.1 get "delete t.* from ... where ...", and
        ''' MySQL 3.23 throws. Any other DBType reaches End Function and yields Nothing.
        ''' </summary>
        Public Function DeleteJoin(ByVal DBVersion As DatabaseVersion, ByVal t As ISTable, ByVal Ex As ISExpression) As String
            Dim ResultSelect, ResultFrom As String, i As Integer
            Dim ResultFields As New ISFieldArray
            Dim SelectFields As ISFieldArray
            Dim t1 As ISTableArray
            SelectFields = Ex.constructfieldlist
            t1 = FindUniqueISTable(SelectFields)
            ResultSelect = ""
            For i = 1 To t1.Size
                ResultFrom = ResultFrom & t1.elements(i).name & ","
            Next
            ResultFrom = Mid(ResultFrom, 1, Len(ResultFrom) - 1)
            Select Case DBVersion.DBType

                Case DatabaseType.AccessV
                    Return "delete " & t.Name & ".* from " & ResultFrom & " where " & Ex.Generate(DBVersion)
                Case DatabaseType.MySqlV3_23
                    Throw New System.Exception("Not support yet")
                Case DatabaseType.MySqlV4_1
                    Return "delete " & t.Name & ".* from " & ResultFrom & " where " & Ex.Generate(DBVersion)

            End Select

        End Function
        ''' <summary>
        ''' Returns the distinct ParentTable of each field, in order of first appearance and
        ''' compared by identity. The check runs in quadratic time over fields times tables found.
        ''' </summary>
        Public Function FindUniqueISTable(ByVal g As ISFieldArray) As ISTableArray
            Dim i, j As Integer, HasExist As Boolean
            Dim Result As New ISTableArray
            For i = 1 To g.Size
                HasExist = False
                For j = 1 To Result.Size
                    If g.elements(i).ParentTable Is Result.elements(j) Then
                        HasExist = True
                        Exit For
                    End If
                Next
                If HasExist = False Then
                    Result.Add(g.elements(i).ParentTable)
                End If
            Next
            Return Result
        End Function
        ''' <summary>
        ''' Like IsParentType, but also True when both types are the same.
        ''' theTypeof(GetType(Object), GetType(String)) is True after one step up.
        ''' </summary>
        Public Function theTypeof(ByVal parent As Type, ByVal child As Type) As Boolean
            If parent Is child Then Return True
            If child Is Nothing Then Return False
            Return theTypeof(parent, child.BaseType)
        End Function
        Public Language As LanguageType = LanguageType.TraditionalChinese
        Public EmptyAsNothingFunction As Boolean = False
        Public GenerateGridAlignment As AlignmentMethod = AlignmentMethod.Depends
        Public DeliverVersion As Boolean

        ''' <summary>
        ''' Compares a row's columns, in AliasString order, with Value using late-bound comparison.
        ''' The first column that differs decides the result. Ascending(i) False flips the sign, and
        ''' Nothing means all columns ascend. For columns {"A","B"}, row A=1 and B=5, Value {1,3}
        ''' and Ascending {True,False}, A ties and B gives -1.
        ''' </summary>
        Public Function DataRowCompare(ByVal dr As DataRow, ByVal AliasString As String(), ByVal Value As Object(), Optional ByVal Ascending As Boolean() = Nothing) As Integer
            Dim i As Integer
            For i = 0 To AliasString.Length - 1
                If dr(AliasString(i)) > Value(i) Then
                    If Ascending Is Nothing Then Return 1
                    If Ascending(i) Then Return 1 Else Return -1
                ElseIf dr(AliasString(i)) < Value(i) Then
                    If Ascending Is Nothing Then Return -1
                    If Ascending(i) Then Return -1 Else Return 1
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' Compares two rows column by column as CStr text, so numbers order as text: "10" sorts
        ''' before "9". DBNull columns only trigger a console message before the conversion.
        ''' </summary>
        Public Function DataRowCompare(ByVal dr1 As DataRow, ByVal AliasString As String(), ByVal dr2 As DataRow, ByVal Ascending As Boolean()) As Integer
            Dim i As Integer
            For i = 0 To AliasString.Length - 1
                If dr1(AliasString(i)) Is DBNull.Value Then Console.WriteLine("Null compare, may casue problem")
                If dr2(AliasString(i)) Is DBNull.Value Then Console.WriteLine("Null compare, may casue problem")
                If CStr(dr1(AliasString(i))) > CStr(dr2(AliasString(i))) Then
                    If Ascending Is Nothing Then Return 1
                    If Ascending(i) Then Return 1 Else Return -1
                ElseIf CStr(dr1(AliasString(i))) < CStr(dr2(AliasString(i))) Then
                    If Ascending Is Nothing Then Return -1
                    If Ascending(i) Then Return -1 Else Return 1
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' Binary search that assumes rows are already sorted ascending on AliasString. On a hit it
        ''' widens to the full run of equal rows and returns inclusive bounds. With keys [1,2,2,2,3]
        ''' and Value 2, the probe at index 2 matches and the range becomes 1..3.
        ''' </summary>
        Public Sub DataTableRangeSelect(ByVal dt As DataTable, ByVal AliasString As String(), ByVal Value As Object(), ByRef ResultBegin As Integer, ByRef ResultEnd As Integer)
            Dim i As Integer, j As Integer
            Dim Fir As Integer, Las As Integer
            Fir = 0
            Las = dt.Rows.Count - 1
            Do While Fir <= Las
                ' "/" yields a Double that rounds to even when stored in an Integer: 0 and 3 give
                ' 2, and 0 and 5 give 2. The probe still stays between Fir and Las.
                i = (Las + Fir) / 2
                Select Case DataRowCompare(dt.Rows(i), AliasString, Value)
                    Case 0
                        ' A nonzero comparison counts as True and stops the scan. If the scan
                        ' reaches Fir, j ends at Fir-1, so ResultBegin becomes Fir.
                        For j = i To Fir Step -1
                            If DataRowCompare(dt.Rows(j), AliasString, Value) Then Exit For
                        Next
                        ResultBegin = j + 1
                        For j = i To Las
                            If DataRowCompare(dt.Rows(j), AliasString, Value) Then Exit For
                        Next
                        ResultEnd = j - 1
                        Exit Sub
                    Case 1
                        Las = i - 1
                    Case Else
                        Fir = i + 1
                End Select
            Loop
            ' Not found yields the empty range 0..-1, so a loop from ResultBegin to ResultEnd runs
            ' zero times.
            ResultBegin = 0
            ResultEnd = -1
            Exit Sub
        End Sub
        ''' <summary>
        ''' Swaps contents by copying ItemArray values between rows. The DataRow objects keep their
        ''' positions in the collection.
        ''' </summary>
        Public Sub Swap(ByVal array As DataRowCollection, ByVal left As Integer, ByVal right As Integer)
            Dim g As Object() = array(left).ItemArray
            array(left).ItemArray = array(right).ItemArray
            array(right).ItemArray = g
        End Sub
        ''' <summary>
        ''' Sorts the table's rows in place by the named columns. A missing Ascending array defaults
        ''' to all True with one entry per column, and a mismatched length throws. An empty table
        ''' returns at once.
        ''' </summary>
        Public Sub QuickSortDT(ByVal dt As DataTable, ByVal Astr As String(), Optional ByVal Ascending As Boolean() = Nothing)
            If dt.Rows.Count = 0 Then Exit Sub
            If Ascending Is Nothing Then
                ReDim Ascending(Astr.Length - 1)
                For b As Integer = 0 To Ascending.Length - 1
                    Ascending(b) = True
                Next
            ElseIf Astr.Length <> Ascending.Length Then
                Throw New Exception("Ascending Size must Same As Astr!")
            End If
            QuickSortDT(dt.Rows, 0, dt.Rows.Count - 1, Astr, Ascending)
        End Sub
        ''' <summary>
        ''' Copies the row's key values into a new array, so the values survive later swaps that
        ''' overwrite the row itself.
        ''' </summary>
        Public Function PivotValue(ByVal dr As DataRow, ByVal Astr As String()) As Object()
            Dim Result(Astr.Length - 1) As Object
            For x As Integer = 0 To Astr.Length - 1
                Result(x) = dr(Astr(x))
            Next
            Return Result
        End Function
        Public Sub QuickSortDT(ByVal rows As DataRowCollection, ByVal aLoIdx As Integer, ByVal aHiIdx As Integer, ByVal Astr As String(), ByVal Ascending As Boolean())
            Dim lo = aLoIdx, hi = aHiIdx
            ' The pivot is taken as a value copy, not as a row reference. Swap moves contents
            ' between rows, so the middle row may receive other values during partitioning.
            ' Comparisons with an Object() argument resolve to the first DataRowCompare overload.
            Dim MidValue As Object() = PivotValue(rows((lo + hi) \ 2), Astr)

            ' Hoare-style partition: lo skips rows ordered before the pivot, hi skips rows ordered
            ' after it, and out-of-place pairs are swapped until the indexes cross. Rows equal to
            ' the pivot stop both scans, which keeps lo and hi inside the range.
            Do While (lo <= hi)
                ' Search until elements are found that are in the wrong half
                Do While (DataRowCompare(rows(lo), Astr, MidValue, Ascending) = -1)
                    lo = lo + 1
                Loop

                Do While (DataRowCompare(rows(hi), Astr, MidValue, Ascending) = 1)
                    hi = hi - 1
                Loop

                ' Swap the elements
                If (lo <= hi) Then
                    Swap(rows, lo, hi)
                    lo = lo + 1
                    hi = hi - 1
                End If
            Loop

            ' Do the right part
            If (lo < aHiIdx) Then
                QuickSortDT(rows, lo, aHiIdx, Astr, Ascending)
            End If

            ' Do the left part
            If (hi > aLoIdx) Then
                QuickSortDT(rows, aLoIdx, hi, Astr, Ascending)
            End If
        End Sub
        Public Sub Swap(ByVal strs As String(), ByVal left As Integer, ByVal right As Integer)
            Dim g As String = strs(left)
            strs(left) = strs(right)
            strs(right) = g
        End Sub
        ''' <summary>
        ''' Sorts strs in place. The default Ascending has one True entry, and StringCompare only
        ''' ever reads Ascending(0).
        ''' </summary>
        Public Sub QuickSort(ByVal strs As String(), Optional ByVal Ascending As Boolean() = Nothing)
            If strs.Length = 0 Then Exit Sub
            If Ascending Is Nothing Then
                ReDim Ascending(0)
                For b As Integer = 0 To Ascending.Length - 1
                    Ascending(b) = True
                Next
            End If
            QuickSort(strs, 0, strs.Length - 1, Ascending)
        End Sub
        ''' <summary>
        ''' String version of the partition sort above; sorts strs(aLoIdx..aHiIdx) in place.
        ''' </summary>
        Public Sub QuickSort(ByVal strs As String(), ByVal aLoIdx As Integer, ByVal aHiIdx As Integer, ByVal Ascending As Boolean())
            Dim lo = aLoIdx, hi = aHiIdx
            ' Strings are immutable, so holding the middle value keeps the pivot fixed even after
            ' Swap moves that element.
            Dim MidValue As String = strs((lo + hi) \ 2)

            Do While (lo <= hi)
                ' Search until elements are found that are in the wrong half
                Do While (StringCompare(strs(lo), MidValue, Ascending) = -1)
                    lo = lo + 1
                Loop

                Do While (StringCompare(strs(hi), MidValue, Ascending) = 1)
                    hi = hi - 1
                Loop

                ' Swap the elements
                If (lo <= hi) Then
                    Swap(strs, lo, hi)
                    lo = lo + 1
                    hi = hi - 1
                End If
            Loop

            ' Do the right part
            If (lo < aHiIdx) Then
                QuickSort(strs, lo, aHiIdx, Ascending)
            End If

            ' Do the left part
            If (hi > aLoIdx) Then
                QuickSort(strs, aLoIdx, hi, Ascending)
            End If
        End Sub
        ''' <summary>
        ''' i is never assigned and stays 0, so Ascending(0) alone decides the direction. Ordering
        ''' follows VB string comparison under the file's Option Compare setting.
        ''' </summary>
        Public Function StringCompare(ByVal dr As String, ByVal Value As String, Optional ByVal Ascending As Boolean() = Nothing) As Integer
            Dim i As Integer
            If dr > Value Then
                If Ascending Is Nothing Then Return 1
                If Ascending(i) Then Return 1 Else Return -1
            ElseIf dr < Value Then
                If Ascending Is Nothing Then Return -1
                If Ascending(i) Then Return -1 Else Return 1
            End If
            Return 0
        End Function
        Public FormSystem As ISystem
        Public LatestSql As String
        Public LatestExecuteSql As String
    End Module
End Namespace
