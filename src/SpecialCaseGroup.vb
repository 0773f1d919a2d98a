' Defines two tables: named special-case groups, and per-group, per-product settings holding
' integer markup, spread, safe and timeout values. A settings row points to its group by group
' name and to its product by product string, each through a one-field foreign key. The group table
' seeds sample names only when the build is not a delivered version.
Imports FXClientUDLL.QuabeTec

Public Class SpecialCaseGroup
    Inherits ISTable
    Public SpecialCaseGroupName As ISString

    Public Sub New(Optional ByVal a As ISystem = Nothing)
        MyBase.new(SF.LW.SpecialCaseGroup(SF.LW.L), a)
        SpecialCaseGroupName = New ISString(SF.LW.SpecialCaseGroupName(SF.LW.L), Me, "", False, True, True, True)
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub

    ''' <summary>
    ''' A single record buffer is reused for every row: InputString is overwritten before each
    ''' InsertRecord, and ListError is called on every insert result. A delivered build inserts
    ''' nothing here.
    ''' </summary>
    Protected Overrides Sub SampleRecord(ByVal c As ISConnection)
        If BeforeSC.DeliverVersion = False Then
            SpecialCaseGroupName.InputString = "VIPGroup"
            c.InsertRecord(Me).ListError()
            SpecialCaseGroupName.InputString = "NormalGroup"
            c.InsertRecord(Me).ListError()
            SpecialCaseGroupName.InputString = "SpecialGroup"
            c.InsertRecord(Me).ListError()
            SpecialCaseGroupName.InputString = "5"
            c.InsertRecord(Me).ListError()
        End If
    End Sub

End Class
    Public Class SpecialCaseGroupSetting
        Inherits ISTable
        Public SpecialCaseGroupName As ISString
        Public Product As ISString
        Public MarkUp As ISNumber 'Markup
        Public Spread As ISNumber 'Spread
        Public Safe As ISNumber 'Safe
        Public TimeOut As ISNumber 'TimeOut

        Public ForeignSpecialCaseGroup As SpecialCaseGroup
        Public ForeignProduct As Product

        Public Sub New(Optional ByVal a As ISystem = Nothing)
            MyBase.new(SF.LW.SpecialCaseGroupSetting(SF.LW.L), a)

            ' This uses the same SF.LW caption as the name field in SpecialCaseGroup, and it is
            ' the key for the group join below.
            SpecialCaseGroupName = New ISString(SF.LW.SpecialCaseGroupName(SF.LW.L), Me, "", False, True, True, True)
            Me.Product = New ISString(SF.LW.Product(SF.LW.L), Me, "", False, True, True, True)
            MarkUp = New ISNumber(SF.LW.MarkUp(SF.LW.L), Me, NumberType.IntegerNumber, True, "0", False, False, False, False)
            Spread = New ISNumber(SF.LW.Spread(SF.LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)
            Safe = New ISNumber(SF.LW.Safe(SF.LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)
            TimeOut = New ISNumber(SF.LW.TimeOut(SF.LW.L), Me, NumberType.IntegerNumber, False, "0", False, False, False, False)

            ' Both referenced tables are constructed with no ISystem, matching how foreign tables
            ' are built elsewhere in these definitions.
            Me.ForeignSpecialCaseGroup = New SpecialCaseGroup(Nothing)
            Me.ForeignProduct = New Product(Nothing)

            ' Each join names exactly one local field as its key, the group name for the group and
            ' the product string for the product.
            CTC(Me).AddForeignTable(Me.ForeignSpecialCaseGroup, New ISField() {SpecialCaseGroupName}, True, False)
            CTC(Me).AddForeignTable(Me.ForeignProduct, New ISField() {Me.Product}, False, False)

            CTC(Me).GiveFieldNameAndAlias()
            CTC(Me).ActivateTables()
            CTC(Me).ActivateFields()
        End Sub

    End Class
