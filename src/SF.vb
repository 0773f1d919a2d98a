' Shared helpers for the client. They convert an ISTable's field InputStrings to and from string
' arrays, and an ISError to and from parallel message and code arrays. They also compute margin
' from buy and sell lot totals, classify user names by first letter and build matching filter
' strings, and provide small formatting and timing utilities. Module-level state is FXSO, built
' once from DeliverVersion and read for column aliases by the lot functions; la, which adda
' appends to and printa prints; and VIPUserName, read by the two VIP functions.
Imports FXClientUDLL.QuabeTec
Imports Silverlight

Public Module BeforeSC
    'this will be setted when project is compiled
    Public DeliverVersion As Boolean = True
End Module


Public Module SF
    Public LW As New LWClass
    Public FXSO As New FXS(DeliverVersion)
    Private la() As String = {}
    Public ReconnectSecond As Integer = 15
    ''' <summary>
    ''' Empty until filled. While it is empty, VIPUser returns False and MakeVIPFilter returns an
    ''' empty string.
    ''' </summary>
    Public VIPUserName() As String = {}
    Public Function DataTableToReadonlyView(ByVal dt As Silverlight.DataTable) As Silverlight.DataView
        Return New Silverlight.DataView(dt)
    End Function
    Public Class CalculatePerformance
        ''' <summary>
        ''' Slot 0 is never written, because count is incremented before storing. At most 10000
        ''' marks fit between resets.
        ''' </summary>
        Public t(10000) As Long
        Public s(10000) As String
        Private count As Integer = 0
        Public Sub MarkLastDifferent(ByVal a As String)
            count += 1
            t(count) = Now.Ticks
            s(count) = a
        End Sub
        Public Sub PrintResult()
            Console.WriteLine(s(1))
            For i = 2 To count
                ' Prints the seconds since the previous mark: ticks 0 and 15,000,000 give 1.5,
                ' shown as 001.50.
                Console.WriteLine(Format((t(i) - t(i - 1)) / TimeSpan.TicksPerSecond, "000.00"))
                Console.WriteLine(s(i))
            Next
            ' Resetting to 1 keeps slot 1. The next mark lands in slot 2 and is timed against the
            ' old first mark.
            count = 1
        End Sub
    End Class
    Public Sub adda(ByVal e As String)
        ' Grows the array by one per call. With 2 entries the upper bound becomes 2, giving 3
        ' entries, and the new value goes at index 2.
        ReDim Preserve la(la.Length)
        la(la.Length - 1) = e
    End Sub
    Public Sub printa()
        For i = 0 To la.Length - 1
            Console.WriteLine(la(i))
        Next
    End Sub
    Public Function PackQuabetecOperation(ByVal t As ISTable, ByVal ot As FXMessageG.QuabeTecOperationType) As FXMessageG.QuabeTecOperation
        Dim RQ As New FXMessageG.QuabeTecOperation
        RQ.InputString = PackToInputStringToArray(t)
        RQ.TableName = CTC(t).Name
        RQ.OperationType = ot
        Return RQ
    End Function
    ''' <summary>
    ''' Fields.elements is 1-based; the result is 0-based and in field order. A table with no fields
    ''' gives an empty array.
    ''' </summary>
    Public Function PackToInputStringToArray(ByVal t As ISTable) As String()
        Dim o(CTC(t).Fields.Size - 1) As String
        For i = 0 To CTC(t).Fields.Size - 1
            o(i) = CTC(t).Fields.elements(i + 1).InputString
        Next
        Return o
    End Function
    ''' <summary>
    ''' Inverse of PackToInputStringToArray. Values are matched by position, so s needs at least
    ''' Fields.Size entries.
    ''' </summary>
    Public Sub ChangeArrayToInputString(ByVal t As ISTable, ByVal s() As String)
        For i = 1 To CTC(t).Fields.Size
            CTC(t).Fields.elements(i).InputString = s(i - 1)
        Next
    End Sub
    Public Sub ISErrorToArray(ByVal err As ISError, ByRef msg() As String, ByRef code() As Integer)
        ReDim msg(err.Size - 1)
        ReDim code(err.Size - 1)
        For i = 0 To err.Size - 1
            msg(i) = err.ErrorMessage(i + 1)
            code(i) = err.ErrorCode(i + 1)
        Next
    End Sub
    ''' <summary>
    ''' Appends rather than replaces. With 2 existing entries and err.Size 3, start is 2, both
    ''' arrays grow to 5, and indexes 2..4 take error entries 1..3. msg and code must already be
    ''' arrays, not Nothing.
    ''' </summary>
    Public Sub ISErrorToArrayAcc(ByVal err As ISError, ByRef msg() As String, ByRef code() As Integer)
        Dim i As Integer
        Dim start As Integer = msg.Length
        ReDim Preserve msg(msg.Length + err.Size - 1)
        ReDim Preserve code(code.Length + err.Size - 1)
        For i = start To start + err.Size - 1
            msg(i) = err.ErrorMessage(i + 1 - start)
            code(i) = err.ErrorCode(i + 1 - start)
        Next
    End Sub
    ''' <summary>
    ''' code must be at least as long as msg. Each code is cast to ErrorType.
    ''' </summary>
    Public Function ArrayToISError(ByVal msg() As String, ByVal code() As Integer) As ISError
        Dim o As New ISError
        For i = 0 To msg.Length - 1
            o.Add(msg(i), CType(code(i), ErrorType))
        Next
        Return o
    End Function

    Public Sub RefreshPandL(ByVal NonSettledTransactionDT As Silverlight.DataTable, ByVal InterestGroupDT As Silverlight.DataTable, ByVal GroupDT As Silverlight.DataTable)
    End Sub

    ''' <summary>
    ''' Sums Lots over the limit-order rows that match this user, product and side, have a
    ''' ReachStatus of Upper or Lower, and have a non-null PliqTransactionNumber.
    ''' </summary>
    Public Function LimitOrderWaitConfirmLots(ByVal ldt As Silverlight.DataTable, ByVal user_id As String, ByVal product As String, ByVal buyorsell As Boolean) As Decimal
        Dim LO As LimitOrder = FXSO.LimitOrder
        Dim retval As Decimal = 0

        For i = 0 To ldt.Rows.Count - 1
            With ldt.Rows(i)
                If .Item(LO.User_id.Alias) = user_id AndAlso _
                   .Item(LO.Product.Alias) = product AndAlso _
                   .Item(LO.BuyorSell.Alias) = buyorsell AndAlso _
                   (.Item(LO.ReachStatus.Alias) = ISEnumReachStatus.ReachStatus.Upper.ToString Or .Item(LO.ReachStatus.Alias) = ISEnumReachStatus.ReachStatus.Lower.ToString) AndAlso _
                    Not .Item(LO.PliqTransactionNumber.Alias) Is DBNull.Value Then
                    retval += .Item(LO.Lots.Alias)
                End If
            End With
        Next
        Return retval
    End Function
    Public Function MarginRequired(ByVal dt As Silverlight.DataTable, ByVal user_id As String, ByVal product As String) As Decimal
        Dim lots As Decimal
        Dim selllots As Decimal
        GetBuySellLots(dt, user_id, product, lots, selllots)
        Return MarginRequired(lots, selllots)
    End Function
    ''' <summary>
    ''' Results go out through buylots and selllots. A true BuyorSell adds NonSettledLots to buylots
    ''' and a false one adds them to selllots; rows of other users or products are skipped.
    ''' </summary>
    Public Function GetBuySellLots(ByVal dt As Silverlight.DataTable, ByVal user_id As String, ByVal product As String, ByRef buylots As Decimal, ByRef selllots As Decimal)
        buylots = 0
        selllots = 0
        For i = 0 To dt.Rows.Count - 1
            If user_id = dt.Rows(i).Item(FXSO.Transaction.User_id.Alias) AndAlso _
            dt.Rows(i).Item(FXSO.Transaction.Product.Alias) = product Then
                If dt.Rows(i).Item(FXSO.Transaction.BuyorSell.Alias) Then
                    buylots += dt.Rows(i).Item(FXSO.Transaction.NonSettledLots.Alias)
                Else
                    selllots += dt.Rows(i).Item(FXSO.Transaction.NonSettledLots.Alias)
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' The matched part, the smaller of the two sides, costs 100 per lot and the unmatched
    ''' difference costs 1000 per lot. Buy 5 and sell 2 give 2*100 + 3*1000 = 3200; buy 5 and sell 5
    ''' give 500.
    ''' </summary>
    Public Function MarginRequired(ByVal buylots As Decimal, ByVal selllots As Decimal) As Decimal
        Dim tmpO As Decimal = Math.Abs(buylots - selllots) * 1000
        If buylots > selllots Then
            Return selllots * 100 + tmpO
        Else
            Return buylots * 100 + tmpO
        End If
    End Function
    ''' <summary>
    ''' Adjusts the totals for a prospective order of lots before pricing them. The parameters are
    ''' ByVal, so the caller's totals are unchanged, and any ttype other than New, Auto or Pliq
    ''' leaves them as given.
    ''' </summary>
    Public Function MarginRequired(ByVal buylots As Decimal, ByVal selllots As Decimal, ByVal lots As Decimal, ByVal WaitConfirmLots As Decimal, ByVal ttype As String, ByVal buyorsell As Boolean) As Decimal
        If ttype = ISEnumAutoNewPliq.AutoNewPliqtSatus.New.ToString Then
            If buyorsell Then
                buylots += lots
            Else
                selllots += lots
            End If
        End If
        If ttype = ISEnumAutoNewPliq.AutoNewPliqtSatus.Auto.ToString Or ttype = ISEnumAutoNewPliq.AutoNewPliqtSatus.Pliq.ToString Then
            'now the transaction is a pliq
            If buyorsell Then
                ' Only the opposite lots not already taken by WaitConfirmLots can be closed. Buy
                ' 1, sell 4, waiting 1, lots 5: 3 <= 5, so buy becomes 1+5-3 = 3 and sell becomes
                ' 1, for a margin of 1*100 + 2*1000 = 2100. With lots 2, sell drops to 2 and the
                ' margin is 1100.
                If selllots - WaitConfirmLots <= lots Then
                    'buylots is max
                    buylots = buylots + lots - (selllots - WaitConfirmLots)
                    selllots = WaitConfirmLots
                Else
                    'sell lots is max
                    selllots -= lots
                End If
            Else
                ' Same as the buy case with the sides swapped.
                If buylots - WaitConfirmLots <= lots Then
                    'sell lots is max
                    selllots = selllots + lots - (buylots - WaitConfirmLots)
                    buylots = WaitConfirmLots
                Else
                    'buy lots is max
                    buylots -= lots
                End If
            End If
        End If
        Return MarginRequired(buylots, selllots)
    End Function
    ''' <summary>
    ''' Rounds toward negative infinity at digit places and returns the result as text. 1.2345 with
    ''' 2 gives 123.45, floored to 123 and returned as 1.23; -1.235 gives -1.24. a times 10^digit
    ''' must fit in an Integer.
    ''' </summary>
    Public Function Floor(ByVal a As Decimal, ByVal digit As Integer) As String
        Dim m As Integer = 10 ^ digit
        Dim o As Integer = Math.Floor(CDbl(a * m))
        Return o / m
    End Function
    ''' <summary>
    ''' Left-pads the trimmed text to n characters and never cuts longer text. 'ab ' with 5 gives '
    ''' ab', and a 12-character name stays 12 characters long.
    ''' </summary>
    Public Function AddSpace(ByVal a As String, ByVal n As Integer) As String
        Dim tmp As Integer = n - a.Trim.Length
        Dim o As String = a.ToString.Trim
        For i = 0 To tmp - 1
            o = " " & o
        Next
        Return o
    End Function
    ''' <summary>
    ''' Builds a fixed-width dump: a header of column names, then one line per row. Every cell is
    ''' padded to 10, Decimals show one decimal place, and lines end in vbCr.
    ''' </summary>
    Public Function DebugDataTable(ByVal dt As Silverlight.DataTable) As String
        Dim EnterString As String = vbCr
        Dim j As Integer
        Dim s As String
        Dim o As String = ""
        For j = 0 To dt.Columns.Count - 1
            s = s & AddSpace(dt.Columns(j).ColumnName, 10)
        Next
        o = s & EnterString
        For z = 0 To dt.Rows.Count - 1
            s = ""
            For j = 0 To dt.Columns.Count - 1
                If TypeOf dt.Rows(z)(j) Is Decimal Then
                    s = s & AddSpace(CDec(dt.Rows(z)(j)).ToString("0.0"), 10)
                Else
                    s = s & AddSpace(dt.Rows(z)(j).ToString, 10)
                End If
            Next
            o = o & s & EnterString
        Next
        Return o
    End Function
    ''' <summary>
    ''' DateFormatter is a local set to Nothing, so every call builds a new Gregorian formatter with
    ''' the yyyy-MM-dd, HH:mm and HH:mm:ss patterns.
    ''' </summary>
    Public Function GetDateCalendarFormat() As System.Globalization.DateTimeFormatInfo
        Dim DateFormatter As System.Globalization.DateTimeFormatInfo = Nothing
        If DateFormatter Is Nothing Then
            DateFormatter = New System.Globalization.DateTimeFormatInfo
            DateFormatter.Calendar = New System.Globalization.GregorianCalendar
            DateFormatter.ShortDatePattern = "yyyy-MM-dd"
            DateFormatter.ShortTimePattern = "HH:mm"
            DateFormatter.LongTimePattern = "HH:mm:ss"
            Return DateFormatter
        Else
            Return DateFormatter
        End If
    End Function
    ''' <summary>
    ''' The test is case-insensitive. Names starting with none of the listed letters, including an
    ''' empty name, return True; the letters CMCUser accepts all return False here.
    ''' </summary>
    Public Function ASAUser(ByVal u As String) As Boolean
        If u.ToUpper.StartsWith("B") Or _
           u.ToUpper.StartsWith("C") Or _
           u.ToUpper.StartsWith("E") Or _
           u.ToUpper.StartsWith("H") Or _
           u.ToUpper.StartsWith("M") Or _
           u.ToUpper.StartsWith("N") Or _
           u.ToUpper.StartsWith("Q") Or _
           u.ToUpper.StartsWith("R") Or _
           u.ToUpper.StartsWith("U") Or _
           u.ToUpper.StartsWith("V") Then Return False Else Return True
    End Function
    Public Function CMCUser(ByVal u As String) As Boolean
        If u.ToUpper.StartsWith("B") Or _
           u.ToUpper.StartsWith("C") Or _
           u.ToUpper.StartsWith("E") Then Return True Else Return False
    End Function

    Public Function ITUserReal(ByVal u As String) As Boolean
        If u.ToUpper.StartsWith("I") Then Return True Else Return False
    End Function
    Public Function ITUserDemo(ByVal u As String) As Boolean
        If u.ToUpper.StartsWith("X") Then Return True Else Return False
    End Function
    Public Function GBUser(ByVal u As String) As Boolean
        If u.ToUpper.StartsWith("I") Or u.ToUpper.StartsWith("X") Then Return False Else Return True
    End Function

    Public Function MakeITFilter(ByVal a As String)
        Dim tmpst As String = ""
        tmpst = tmpst & a & " like 'I*' or "
        tmpst = tmpst & a & " like 'i*' "
        Return tmpst
    End Function
    ''' <summary>
    ''' Ignores a and returns a constant true condition.
    ''' </summary>
    Public Function MakeGBFilter(ByVal a As String)
        Return " true "
    End Function
    Public Function GRUser(ByVal u As String) As Boolean
        If u.ToUpper.StartsWith("G") Then Return True Else Return False
    End Function
    Public Function GPUser(ByVal u As String) As Boolean
        If u.ToUpper.StartsWith("P") Then Return True Else Return False
    End Function
    Public Function GIGUser(ByVal u As String) As Boolean
        If (Not u.ToUpper.StartsWith("G") And Not u.ToUpper.StartsWith("P")) Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Covers upper and lower case of the same three letters that CMCUser tests after uppercasing.
    ''' </summary>
    Public Function MakeCMCFilter(ByVal a As String) As String
        Dim tmpst As String = ""
        tmpst = tmpst & a & " like 'B*' or "
        tmpst = tmpst & a & " like 'C*' or "
        tmpst = tmpst & a & " like 'E*' or "
        tmpst = tmpst & a & " like 'b*' or "
        tmpst = tmpst & a & " like 'c*' or "
        tmpst = tmpst & a & " like 'e*' "
        Return tmpst
    End Function

    ''' <summary>
    ''' Joins one equality per name with ' or ' and removes the last 3 characters. Names x1 and x2
    ''' with column u give "u = 'x1' or u = 'x2' ", trailing space included.
    ''' </summary>
    Public Function MakeVIPFilter(ByVal a As String) As String
        Dim tmpst As String = ""
        For i = 0 To VIPUserName.Length - 1
            tmpst = tmpst & a & " = '" & VIPUserName(i) & "' or "
        Next
        If tmpst.Length >= 3 Then tmpst = tmpst.Substring(0, tmpst.Length - 3)
        Return tmpst
    End Function
    ''' <summary>
    ''' An exact, case-sensitive match against VIPUserName.
    ''' </summary>
    Public Function VIPUser(ByVal u As String) As Boolean
        For i = 0 To VIPUserName.Length - 1
            If u = VIPUserName(i) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Maps DBNull.Value to an empty string and returns any other value unchanged.
    ''' </summary>
    Public Function CheckNull(ByVal o As Object)
        If o Is DBNull.Value Then Return "" Else Return o
    End Function
    ''' <summary>
    ''' Keeps the last seven decimal digits: 123456789 becomes 3456789.
    ''' </summary>
    Public Function ChangeToSmallTransactionNumber(ByVal n As Int64) As Int64
        Return n Mod 10000000
    End Function
End Module
