' Defines a price table for one symbol, period and date, with opening, high, low and closing
' values on both the ask and the bid side. The constructor builds each column with Me as its
' owner. It then runs the naming, table-activation and field-activation steps, in that order, on
' the completed table.
Imports FXClientUDLL.QuabeTec
Imports FXClientUDLL.QuabeTec.PublicModule
Public Class PriceRecord
    Inherits ISTable
    Public Symbol As ISString
    Public Period As PeriodTypeField
    Public PriceDate As ISDateTime
    Public OpenAsk As ISNumber
    Public HighAsk As ISNumber
    Public LowAsk As ISNumber
    Public CloseAsk As ISNumber
    Public OpenBid As ISNumber
    Public HighBid As ISNumber
    Public LowBid As ISNumber
    Public CloseBid As ISNumber

    Sub New(Optional ByVal a As FXClientUDLL.QuabeTec.ISystem = Nothing)
        MyBase.New("PriceRecord", a)
        Symbol = New ISString("Symbol", Me, "", False, True, True, True)
        ' Period is passed IsPrimary True. It takes its values from PeriodTypeField.PeriodType.
        Period = New PeriodTypeField("Period", Me, True)
        PriceDate = New ISDateTime("PriceDate", Me, True, "0", False, True)
        ' The eight price columns share one set of arguments: decimal numbers with default "0".
        OpenAsk = New ISNumber("OpenAsk", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        HighAsk = New ISNumber("HighAsk", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        LowAsk = New ISNumber("LowAsk", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        CloseAsk = New ISNumber("CloseAsk", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        OpenBid = New ISNumber("OpenBid", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        HighBid = New ISNumber("HighBid", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        LowBid = New ISNumber("LowBid", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        CloseBid = New ISNumber("CloseBid", Me, NumberType.DecimalNumber, False, "0", False, False, False, False)
        ' These steps run only after every field exists. New columns belong above them so they are
        ' built first.
        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
    End Sub
End Class
