Imports FXClientUDLL.QuabeTec

Partial Public Class TransactionLog
	Inherits ISTable

	''' <summary>
	''' Log row for one trade request and its outcome, linked only to the client through User_id.
	''' </summary>
	Public TransactionNumber As ISNumber
	''' <summary>
	''' Only this field links the row to its client: it is the key passed to AddForeignTable below
	''' when the ClientUser table is joined.
	''' </summary>
	Public User_id As ISString
	Public Product As ISString
    Public LotsWithNeg As ISNumber
	Public Price As ISNumber
	Public MarketPrice As ISNumber
	Public TransactionType As ISEnumAutoNewPliq
	Public TransactionDate As ISDateTime
	Public Status As TransactionLog.ISEnumTransactionLogStatus
	Public Operator_ As ISString
	''' <summary>
	''' Joined ClientUser row. It is created with no system and matched to this log through User_id
	''' alone.
	''' </summary>
	Public ForeignClientUser As ClientUser

	''' <summary>
	''' Every field label is looked up as SF.LW.&lt;entry&gt;(SF.LW.L). The same lookup names the
	''' table itself in the base constructor.
	''' </summary>
	Public Sub New(Optional ByVal s As ISystem = Nothing)
		MyBase.New(SF.LW.TransactionLog(SF.LW.L), s)

        ' TransactionNumber is the only field built as LongNumber with False as its fourth
        ' argument. The other numeric fields pass DecimalNumber and True there.
        TransactionNumber = New ISNumber(SF.LW.TransactionNumber(SF.LW.L), Me, NumberType.LongNumber, False, "0", False, False, False, False)
        User_id = New ISString(SF.LW.User_id(SF.LW.L), Me,"",False,False,True, True)
        Product = New ISString(SF.LW.Product(SF.LW.L), Me, "", False, False, True, True)
        ' The label comes from the same SF.LW.Lots entry as Transaction_.Lots.
        LotsWithNeg = New ISNumber(SF.LW.Lots(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        Price = New ISNumber(SF.LW.Price(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
        MarketPrice = New ISNumber(SF.LW.MarketPrice(SF.LW.L), Me, NumberType.DecimalNumber, True, "0", False, False, False, False)
		TransactionType = New ISEnumAutoNewPliq(SF.LW.TransactionType(SF.LW.L),Me)
		TransactionDate = New ISDateTime(SF.LW.TransactionDate(SF.LW.L), Me, True, "0", False, False)
		' A new log row starts with Status at Confirm, because that is the default member name the
		' status constructor passes to its base.
		Status = New ISEnumTransactionLogStatus(SF.LW.Status(SF.LW.L), Me)
        Operator_ = New ISString(SF.LW.Operator_(SF.LW.L), Me, "", False, False, True, True)

        ForeignClientUser = New ClientUser(Nothing)
        ' The joined table is registered after all fields exist and before the naming and
        ' activation calls. This order lets those calls see it along with the fields.
        CTC(Me).AddForeignTable(ForeignClientUser, New ISField() {User_id}, False, False)

        CTC(Me).GiveFieldNameAndAlias()
        CTC(Me).ActivateTables()
        CTC(Me).ActivateFields()
	End Sub

	Partial Public Class ISEnumTransactionLogStatus
		Inherits ISEnumStringWithLW

		''' <summary>
		''' Members are numbered from 0 in declaration order, e.g. RejectBy is 7 and Unknown is 14.
		''' EnumValue passes these numbers through EnumIntegerValue, so inserting or reordering
		''' members changes what an existing number means.
		''' </summary>
		Enum TransactionLogStatus
			''' <summary>
			''' Confirm is member 0, and its name is also the default value given to the base class.
			''' </summary>
			Confirm
            ConfirmBy
            DealBy
            LimitOrder
            LimitOrderBy
            MarginCut
            MarginCutBy
            RejectBy
            ConfirmTimeOut
            OverSafeFromLastDeal
            VeryDifferentFromCurrentPrice
            NotEnoughMargin
            DealStop
            TradingLimitExcess
            Unknown
            NotEnoughMarginInLimitOrder
            TradingLimitExcessInLimitOrder
            AccountLock
            NotEnoughLotsForPliq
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

		Public Sub New(ByVal myCaptionname As String, ByVal aISTable As ISTable)
		    ' Passes one SF.LW entry per enum member, 29 in all, written in the enum's declaration
		    ' order. A new member should get its entry at the matching position so the two lists
		    ' stay aligned.
		    MyBase.New(myCaptionname, aISTable, TransactionLogStatus.Confirm.ToString, GetType(TransactionLogStatus), New String()() {SF.LW.Confirm, SF.LW.ConfirmBy, SF.LW.DealBy, SF.LW.LimitOrder, SF.LW.LimitOrderBy, SF.LW.MarginCut, SF.LW.MarginCutBy, SF.LW.RejectBy, SF.LW.ConfirmTimeOut, SF.LW.OverSafeFromLastDeal, SF.LW.VeryDifferentFromCurrentPrice, SF.LW.NotEnoughMargin, SF.LW.DealStop, SF.LW.TradingLimitExcess, SF.LW.Unknown, SF.LW.NotEnoughMarginInLimitOrder, SF.LW.TradingLimitExcessInLimitOrder, SF.LW.AccountLock, SF.LW.NotEnoughLotsForPliq, SF.LW.PriceInconsistent, SF.LW.ProductNotAvaliable, SF.LW.LotsIncorrectWithMultiplier, SF.LW.LotsIncorrectWithMinLots, SF.LW.LotsIncorrectWithMaxLots, SF.LW.UserNotFound, SF.LW.OtherRequestIsWaiting, SF.LW.TransactionTypeWrong, SF.LW.GroupPositionLockNotAllow, SF.LW.ProductPositionLockNotAllow})
		End Sub

		''' <summary>
		''' Returns the member name itself, e.g. "RejectBy", not text looked up through SF.LW.
		''' </summary>
		Public Shared Function GetString(ByVal s As TransactionLogStatus) As String
			' Enum.ToString falls back to digits for a number with no member. For example, a
			' status of 40 gives "40".
			Return s.ToString
		End Function

		''' <summary>
		''' Typed view over the stored integer. Setting RejectBy stores 7, and a stored 14 reads
		''' back as Unknown.
		''' </summary>
		Public Property EnumValue() As TransactionLogStatus
			Get
				Return Me.EnumIntegerValue
			End Get
			Set(ByVal Value As TransactionLogStatus)
				Me.EnumIntegerValue = Value
			End Set
		End Property

	End Class
End Class
