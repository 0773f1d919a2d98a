' Defines a tick table that stores single price points, with only an opening ask and bid per row,
' keyed by symbol and date and ordered by a long-integer RecordOrder. As in PriceRecord, all
' fields are built before the naming and activation steps run in order.
Imports FXClientUDLL.QuabeTec
Imports FXClientUDLL.QuabeTec.PublicModule
Public Class PriceTickRecord
    Inherits ISTable
    Public RecordOrder As ISNumber
    Public Symbol As ISString
    Public PriceDate As ISDateTime
    Public OpenAsk As ISNumber
    Public OpenBid As ISNumber
    Sub New(Optional ByVal a As FXClientUDLL.QuabeTec.ISystem = Nothing)
        MyBase.New("PriceTickRecord", a)
        RecordOrder = New ISNumber("RecordOrder", Me, NumberType.LongNumber, False, "0", False, False, False, False)
        ' The Symbol and PriceDate flags here differ from those in PriceRecord: Symbol's fifth
        ' argument is False and PriceDate's last argument is False.
        Symbol = New ISString("Symbol", Me, "", False, False, True, True)
        PriceDate = New ISDateTime("PriceDate", Me, True, "0", False, False)

        OpenAsk = New ISNumber("OpenAsk", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)

        OpenBid = New ISNumber("OpenBid", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)

        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class
