' Exposes a stored enumeration field whose values are the chart periods in PeriodType, from one
' minute to one month. The base class keeps the value as an integer.
Imports FXClientUDLL.QuabeTec
Public Class PeriodTypeField
    Inherits FXClientUDLL.QuabeTec.ISEnumString

    Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable, Optional ByVal IsPrimary As Boolean = False)
        MyBase.New(myCaptionname, aISTable, Nothing, GetType(PeriodType), False, IsPrimary)
    End Sub

    ''' <summary>
    ''' Members take their default integers in declaration order (OneMin is 0 and OneMonth is 7).
    ''' Reordering them changes the meaning of stored values.
    ''' </summary>
    Public Enum PeriodType
        OneMin
        FiveMin
        FifteenMin
        ThirtyMin
        OneHour
        OneDay
        OneWeek
        OneMonth
    End Enum

    Public Shadows Property EnumValue() As PeriodType
        Set(ByVal value As PeriodType)
            EnumIntegerValue = value
        End Set
        Get
            Return CType(EnumIntegerValue, PeriodType)
        End Get
    End Property
    ''' <summary>
    ''' Returns the member name, for example FiveMin gives "FiveMin".
    ''' </summary>
    Public Shared Function GetString(ByVal a As PeriodType) As String
        Return a.ToString
    End Function
End Class
