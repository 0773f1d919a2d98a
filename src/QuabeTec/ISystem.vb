' Keeps the set of tables and runs bulk schema operations on them through an ISConnection.
' CreateTable and DropTable try each table in turn and gather failures into one ISError instead of
' stopping. CreateTable then loads sample records only for the tables it created and raises
' AfterCreateTable. AddTable enforces unique names and captions, and overridable before/after
' hooks let subclasses add behaviour.
Namespace QuabeTec
Public Class ISystem
    ''' <summary>
    ''' Indexed from 1 to Size, as every loop here does.
    ''' </summary>
    Public myTables As New ISTableArray

    Public Event AfterCreateTable As AfterCreateTableEventHandler

    Public Sub New()

    End Sub

    Public Sub New(ByVal Deliver As Boolean)
        DeliverVersion = Deliver
    End Sub

    ''' <summary>
    ''' Each failure is recorded as the exception text with ErrorType.Unknown and the loop goes on;
    ''' with three tables where the second fails, tables 1 and 3 get sample records and the result
    ''' holds one error.
    ''' </summary>
    Public Function CreateTable(ByVal c As ISConnection, Optional ByVal SampleRecord As Boolean = True) As ISError
        Dim i As Integer
        Dim TrueA As New ISTableArray
        Dim TotalError As New ISError
        For i = 1 To Me.myTables.Size
            Try
                c.CreateTable(myTables.elements(i))
                TrueA.Add(Me.myTables.elements(i))
            Catch ex As Exception
                TotalError.Add(ex.ToString, ErrorType.Unknown)
            End Try
        Next


        If SampleRecord = True Then
            For i = 1 To TrueA.Size
                TrueA.elements(i).RunSampleRecord(c)
            Next
        End If

        ' Raised even when some tables failed.
        RaiseEvent AfterCreateTable(c)
        Return TotalError
    End Function

    Public Function DropTable(ByVal c As ISConnection) As ISError
        Dim i As Integer
        Dim TrueA As New ISTableArray
        Dim TotalError As New ISError
        For i = 1 To Me.myTables.Size
            Try
                ' Each table is dropped by its Name, and a failing drop is recorded without
                ' stopping the others.
                c.Execute("drop table " + Me.myTables.elements(i).Name, False, True)
            Catch ex As Exception
                TotalError.Add(ex.ToString, ErrorType.Unknown)
            End Try
        Next

        For i = 1 To TrueA.Size
        Next
        Return TotalError
    End Function


    Public Sub SampleRecord()

    End Sub

    ''' <summary>
    ''' Throws on the first registered table with the same Name or the same Caption, and in that
    ''' case the new table is not added.
    ''' </summary>
    Public Sub AddTable(ByVal a As ISTable)

        For i = 1 To Me.myTables.Size
            If Me.myTables.elements(i).Name = a.Name Then
                Throw New Exception("You cannot not contruct the same table twice!")
            End If

            If Me.myTables.elements(i).Caption = a.Caption Then
                Throw New Exception("You cannot not contruct a table with same caption with other table!")
            End If
        Next

        Me.myTables.Add(a)
    End Sub

    ''' <summary>
    ''' Returns the first table whose Name matches exactly, or Nothing.
    ''' </summary>
    Public Function FoundBaseTableInstance(ByVal n As String) As ISTable
        For i = 1 To Me.myTables.Size
            If Me.myTables.elements(i).Name = n Then
                Return Me.myTables.elements(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A table is added once for each of its foreign tables whose name matches, so a table that
    ''' refers to the same table twice appears twice.
    ''' </summary>
    Public Function WhoPointTo(ByVal a As ISTable) As ISTableArray
        Dim TrueArray As New ISTableArray
        Dim i, j As Integer
        For i = 1 To Me.myTables.Size
            For j = 1 To Me.myTables.elements(i).ForeignTable.Size
                If Me.myTables.elements(i).ForeignTable.elements(j).Name = a.Name Then
                    TrueArray.Add(Me.myTables.elements(i))
                End If
            Next
        Next
        Return TrueArray
    End Function


    Public Function CheckCaptionCollision() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Writes each table's name, alias and caption to the console, followed by the same details for
    ''' each of its fields.
    ''' </summary>
    Public Sub ShowAllFieldsCaptionAlias()
        For i = 1 To Me.myTables.Size
            Console.WriteLine("The table name is " + Me.myTables.elements(i).Name + ",alias is " + Me.myTables.elements(i).Alias + ",Caption is " + Me.myTables.elements(i).Caption)
            Console.WriteLine("     with fields...")
            Dim b As ISFieldArray
            b = Me.myTables.elements(i).AllFields
            For j = 1 To b.Size
                Console.WriteLine("     The field name is " + b.elements(j).Name + ",alias is " + b.elements(j).Alias + ",Caption is " + b.elements(j).Caption)
            Next
        Next
    End Sub

    Public Delegate Sub AfterCreateTableEventHandler(ByVal c As ISConnection)


    ''' <summary>
    ''' These hooks are empty here, so by default they do nothing; subclasses can override them to
    ''' act on the given table, row and connection.
    ''' </summary>
    Protected Friend Overridable Sub BeforeUnsafeInsert(ByVal t As ISTable, ByVal c As ISConnection)

    End Sub

    Protected Friend Overridable Sub BeforeUnsafeDelete(ByVal t As ISTable, ByVal dr As Silverlight.DataRow, ByVal c As ISConnection)

    End Sub

    Protected Friend Overridable Sub BeforeUnsafeUpdate(ByVal t As ISTable, ByVal dr As Silverlight.DataRow, ByVal c As ISConnection)

    End Sub

    Protected Friend Overridable Sub AfterUnsafeUpdate(ByVal t As ISTable, ByVal dr As Silverlight.DataRow, ByVal c As ISConnection)

    End Sub

End Class
End Namespace
