''' <summary>
''' Three quoting modes; Stop is bracketed because it is a Visual Basic keyword.
''' </summary>
Public Enum QuoteEnum
    Auto
    Manual
    [Stop]
End Enum
