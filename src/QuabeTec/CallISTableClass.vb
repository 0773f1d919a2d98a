' Forwards calls to one ISTable held in a single field, and UsingTable can swap that table at run
' time. Nearly every member first calls CheckUsing, which throws when no table is set. It then
' passes its arguments to the ISTable member of the same name and returns that result unchanged.
' The wrapper keeps no state besides that reference and adds no check beyond the null test, so
' what each call does depends wholly on the current table.
Namespace QuabeTec
    Public Class CallISTableClass
        ''' <summary>
        ''' The table every member forwards to. Until the constructor or UsingTable sets it, it is
        ''' Nothing, and the guarded members throw.
        ''' </summary>
        Private t As ISTable

        ''' <summary>
        ''' Friend, so only code in the same assembly can create a wrapper. Passing Nothing is
        ''' accepted here and only fails at the first guarded call.
        ''' </summary>
        Friend Sub New(ByVal UsingTable As ISTable)
            t = UsingTable
        End Sub

        ''' <summary>
        ''' Can be reassigned at any time, which redirects every later call to another table. It
        ''' runs no null check, so it can also clear the reference.
        ''' </summary>
        Public Property UsingTable() As ISTable
            Get
                Return t
            End Get
            Set(ByVal value As ISTable)
                t = value
            End Set
        End Property

        ''' <summary>
        ''' Shared guard for the forwarding members: it raises a plain Exception with a fixed
        ''' message instead of letting the call fail on a null reference.
        ''' </summary>
        Private Sub CheckUsing()
            If t Is Nothing Then
                Throw New Exception("The Active Table cannot be nothing!")
            End If
        End Sub

        ''' <summary>
        ''' Passes the field and its primary-key flag through unchanged; this wrapper does no
        ''' duplicate check of its own.
        ''' </summary>
        Sub AddField(ByVal a As ISField, ByVal isPrimary As Boolean)
            CheckUsing()
            t.AddField(a, isPrimary)
        End Sub

        ''' <summary>
        ''' The optional flags default to False and are passed through as given, so leaving them out
        ''' behaves the same as passing False.
        ''' </summary>
        Sub AddForeignTable(ByVal ForeignTable As ISTable, ByVal myForeignFields As ISField(), Optional ByVal myTogetherDeleteOrNot As Boolean = False, Optional ByVal myCopyFromRelated As Boolean = False)
            CheckUsing()
            t.AddForeignTable(ForeignTable, myForeignFields, myTogetherDeleteOrNot, myCopyFromRelated)
        End Sub

        Sub Reset()
            CheckUsing()
            t.Reset()
        End Sub

        Sub GetInput()
            CheckUsing()
            t.GetInput()
        End Sub

        Sub GiveOuput()
            CheckUsing()
            t.GiveOuput()
        End Sub

        Sub GiveFieldNameAndAlias()
            CheckUsing()
            t.GiveFieldNameAndAlias()
        End Sub

        Sub PrintAllInputString()
            CheckUsing()
            t.PrintAllInputString()
        End Sub

        Sub ActivateTables()
            CheckUsing()
            t.ActivateTables()
        End Sub

        Sub ActivateFields()
            CheckUsing()
            t.ActivateFields()
        End Sub

        Sub SetAlias(ByVal [Alias] As String)
            CheckUsing()
            t.SetAlias([Alias])
        End Sub

        Sub SetCaption(ByVal Caption As String)
            CheckUsing()
            t.SetCaption(Caption)
        End Sub

        Sub SetAliasAndFieldConcat(ByVal [Alias] As String)
            CheckUsing()
            t.SetAliasAndFieldConcat([Alias])
        End Sub

        Sub SetCaptionAndFieldConcat(ByVal Caption As String)
            CheckUsing()
            t.SetCaptionAndFieldConcat(Caption)
        End Sub

        ''' <summary>
        ''' The result comes straight from whichever table is current, so calling again after
        ''' UsingTable changes can give a different answer.
        ''' </summary>
        Function FindTopMostParent() As ISTable
            CheckUsing()
            Return t.FindTopMostParent()
        End Function

        Function GenerateISSelect() As ISSelectArray
            CheckUsing()
            Return t.GenerateISSelect()
        End Function

        Public ReadOnly Property Name() As String
            Get
                CheckUsing()
                Return t.Name
            End Get
        End Property

        Public ReadOnly Property Caption() As String
            Get
                CheckUsing()
                Return t.Caption
            End Get
        End Property

        Public ReadOnly Property [Alias]() As String
            Get
                CheckUsing()
                Return t.[Alias]
            End Get
        End Property

        Public ReadOnly Property ForeignTable() As ISTableArray
            Get
                CheckUsing()
                Return t.ForeignTable
            End Get
        End Property

        Public ReadOnly Property ParentISystem() As ISystem
            Get
                CheckUsing()
                Return t.ParentISystem
            End Get
        End Property

        Public ReadOnly Property AllForeignTable() As ISTableArray
            Get
                CheckUsing()
                Return t.AllForeignTable
            End Get
        End Property

        Public ReadOnly Property ParentTable() As ISTable
            Get
                CheckUsing()
                Return t.ParentTable
            End Get
        End Property

        Public ReadOnly Property TablesActivated() As Boolean
            Get
                CheckUsing()
                Return t.TablesActivated
            End Get
        End Property

        Public ReadOnly Property FieldsActivated() As Boolean
            Get
                CheckUsing()
                Return t.FieldsActivated
            End Get
        End Property

        ''' <summary>
        ''' Marked Default, so an instance can be indexed directly: w(2) returns SearchPrimary(2) of
        ''' the current table.
        ''' </summary>
        Default Public ReadOnly Property SearchPrimary(ByVal i As Integer) As String
            Get
                Return t.SearchPrimary(i)
            End Get
        End Property

        Public ReadOnly Property AllFields() As ISFieldArray
            Get
                CheckUsing()
                Return t.AllFields
            End Get
        End Property

        Public ReadOnly Property PrimaryFields() As ISFieldArray
            Get
                CheckUsing()
                Return t.PrimaryFields
            End Get
        End Property

        Public ReadOnly Property ForeignFields() As ISFieldArray
            Get
                CheckUsing()
                Return t.ForeignFields
            End Get
        End Property

        Public ReadOnly Property NotForeignFields() As ISFieldArray
            Get
                CheckUsing()
                Return t.NotForeignFields
            End Get
        End Property

        Public ReadOnly Property PureFields() As ISFieldArray
            Get
                CheckUsing()
                Return t.PureFields
            End Get
        End Property

        Public ReadOnly Property NotPrimaryFields() As ISFieldArray
            Get
                CheckUsing()
                Return t.NotPrimaryFields
            End Get
        End Property

        Public ReadOnly Property Fields() As ISFieldArray
            Get
                CheckUsing()
                Return t.Fields
            End Get
        End Property

        Public ReadOnly Property ParentPrimaryfields() As ISFieldArray
            Get
                CheckUsing()
                Return t.ParentPrimaryfields
            End Get
        End Property

        ''' <summary>
        ''' A read-only property that calls a method on the table, so each read makes a fresh call.
        ''' </summary>
        Public ReadOnly Property GetAccInsertStringSize() As Integer
            Get
                CheckUsing()
                Return t.GetAccInsertStringSize()
            End Get
        End Property
    End Class
End Namespace
