''' <summary>
''' Defines an enumerated field type for quote outcomes, pairing each QuoteStatus member with a
''' localized caption array passed to the base class. The constructor defaults the field to TimeOut
''' and supplies the captions in member order. EnumValue converts between the enum and the base's
''' integer storage, and CompareDataRowValue checks a row's column by member name.
''' </summary>
Public Class ISEnumQuoteStatus
    Inherits ISEnumStringWithLW

    Enum QuoteStatus
        'These numbers need to be careful! Don't change its value or add new value between!
        TimeOut
        ClientQuote
        DealerQuote
        ClientCancel
        Confirm
        NotEnoughMargin
        AccountLock
        WrongPrice
        PriceInconsistent
        ProductNotAvaliable
        LotsIncorrectWithMultiplier
        LotsIncorrectWithMinLots
        LotsIncorrectWithMaxLots
        UserNotFound
        OtherRequestIsWaiting
        TransactionTypeWrong
        GroupPositionLockNotAllow
        ProductPositionLockNotAllow
    End Enum

    Public Sub New(ByVal myCaptionname As String, ByVal aISTable As QuabeTec.ISTable)
        ' The eighteen caption arrays follow the eighteen members one for one, so a new member
        ' needs its caption at the same position in this list.
        MyBase.New(myCaptionname, aISTable, QuoteStatus.TimeOut.ToString, GetType(QuoteStatus), New String()() {SF.LW.TimeOut, SF.LW.ClientQuote, SF.LW.DealerQuote, SF.LW.ClientCancel, SF.LW.Confirm, SF.LW.NotEnoughMargin, SF.LW.AccountLock, SF.LW.WrongPrice, SF.LW.PriceInconsistent, SF.LW.ProductNotAvaliable, SF.LW.LotsIncorrectWithMultiplier, SF.LW.LotsIncorrectWithMinLots, SF.LW.LotsIncorrectWithMaxLots, SF.LW.UserNotFound, SF.LW.OtherRequestIsWaiting, SF.LW.TransactionTypeWrong, SF.LW.GroupPositionLockNotAllow, SF.LW.ProductPositionLockNotAllow})
    End Sub

    Public Property EnumValue() As QuoteStatus
        Get
            Return CType(EnumIntegerValue, QuoteStatus)
        End Get
        Set(ByVal Value As QuoteStatus)
            EnumIntegerValue = Value
        End Set
    End Property

    Public Function CompareDataRowValue(ByVal dr As Silverlight.DataRow, ByVal value As QuoteStatus) As Boolean
        ' The comparison is against the member's text, not its number, so a row matches
        ' QuoteStatus.Confirm only when its column holds the word Confirm.
        Return dr([Alias]) = value.ToString
    End Function
End Class
