''' <summary>
''' Defines the vocabulary of messages for a socket layer, as a group class derived from
''' SocketManagedU.UserMessageGroup that nests one data-only class per message kind plus enums for
''' operation kinds and result codes. Every nested class except ConnectionFull derives from
''' SocketManagedU.UserMessage. They carry public fields, and the only method among them is
''' Price.ToString. Numeric message IDs come from the base GetMessageID, which this class overrides
''' so that the instance field OldAgentConnection can remap one type. ExT is a shared, fixed-order
''' list of query-expression types kept alongside the messages.
''' </summary>
Public Class FXMessageG
    Inherits SocketManagedU.UserMessageGroup
    ''' <summary>
    ''' Within this class only GetMessageID reads this switch, and it starts False, so the base
    ''' mapping applies until a caller sets it. Each lookup reads the current value, so IDs obtained
    ''' before the switch is flipped followed the old mapping.
    ''' </summary>
    Public OldAgentConnection As Boolean = False

    'server and client
    Public Class ClientLogin
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' Both fields are Nothing until assigned. ClientLogin, DealerLogin, StaffLogin and
        ''' AgentLogin have exactly these two String fields, so the message's class is the only
        ''' thing that tells one login kind from another.
        ''' </summary>
        Public Username As String
        Public Password As String
    End Class

    Public Class DealerLogin
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
    End Class

    Public Class StaffLogin
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
    End Class

    Public Class AgentLogin
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
    End Class

    'server only
    Public Class Price
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' Both names on this line are public fields. MarketPrice is a Decimal and defaults to 0,
        ''' so a Price sent without it set carries zero rather than an empty value.
        ''' </summary>
        Public Currency As String, MarketPrice As Decimal
        ''' <summary>
        ''' VB's &amp; turns a Nothing string into "" and formats the Decimal with the current
        ''' culture. Currency "ABC" with MarketPrice 1.2345D gives "Currency:ABC
        ''' MarketPrice:1.2345", and an untouched instance gives "Currency: MarketPrice:0".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "Currency:" & Currency & " MarketPrice:" & MarketPrice
        End Function
    End Class


    'server only
    Public Class LoginVerifyResult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' A Boolean defaults to False, so a reply built without setting OK reads as a failed
        ''' verification.
        ''' </summary>
        Public OK As Boolean
        Public ProductPosition As Silverlight.DataTable
    End Class

    'server only
    Public Class RefreshPrice
        Inherits SocketManagedU.UserMessage
    End Class

    'server only
    Public Class AddingIncrement
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' AddingIncrement and AddingIncrement2 have the same single Integer field, so receivers
        ''' can tell them apart only by type.
        ''' </summary>
        Public MessageNumber As Integer
    End Class

    'server only
    Public Class AddingIncrement2
        Inherits SocketManagedU.UserMessage
        Public MessageNumber As Integer
    End Class

    'server only
    Public Class StartQuote
        Inherits SocketManagedU.UserMessage
        Public Currency As String
        Public BuyOrSell As Boolean    'true = buy   false = sell
        ''' <summary>
        ''' Decimal stores its scale, so 1.2300D keeps printing as 1.2300 where a Double would give
        ''' 1.23. That is how the trailing digits travel intact.
        ''' </summary>
        Public SourcePrice As Decimal    'to preserve decimal place
        Public BidPrice As Decimal
        Public AskPrice As Decimal
    End Class


    'server only
    Public Class StartQuoteByDealer
        Inherits SocketManagedU.UserMessage
        Public Currency As String
        Public SourcePrice As Decimal    'to preserve decimal place
        Public BidPrice As Decimal
        Public AskPrice As Decimal
    End Class

    'server only
    Public Class InfoBeforeQuote
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The group and NonSettled table come with a found flag, which defaults to False when the
        ''' sender leaves it unset.
        ''' </summary>
        Public GroupIndex As Integer
        Public NonSettled As Silverlight.DataTable
        Public found As Boolean
    End Class

    'server only
    Public Class RequestInfoBeforeQuote
        Inherits SocketManagedU.UserMessage

        ''' <summary>
        ''' The quote information is requested for a user by this id string, which is Nothing unless
        ''' set.
        ''' </summary>
        Public User_id As String
    End Class

    'server and client
    Public Class QuoteCancel
        Inherits SocketManagedU.UserMessage
    End Class

    'client only
    Public Class QuoteTimeOut
        Inherits SocketManagedU.UserMessage
    End Class

    'client only
    Public Class QuoteAllow
        Inherits SocketManagedU.UserMessage
    End Class


    'client only
    Public Class TransactionWantConfirm
        Inherits SocketManagedU.UserMessage
        Public Currency As String
        ''' <summary>
        ''' All three names are Decimal fields and default to 0.
        ''' </summary>
        Public Amount, Price, SourcePrice As Decimal

        Public Safe As Integer


        ''' <summary>
        ''' This is the same enum type that ClientSetting.SettingDealType uses. It is unrelated to
        ''' the nested message class also called TransactionType, because this field's declared type
        ''' wins inside the class.
        ''' </summary>
        Public TransactionType As ISEnumAutoNewPliq.AutoNewPliqtSatus
        Public PliqTransacionNumber As Long ''0 = will be handled by system
        Public BuyOrSell As Boolean
        Public User_id As String
        Public IgnoreMargin As Boolean


    End Class

    'server only
    Public Class TransactionConfirmByDealer
        Inherits SocketManagedU.UserMessage
        Public Userid As String
    End Class

    'server and client
    Public Class TransactionDealByDealerClient
        Inherits SocketManagedU.UserMessage
        Public TransactionNumber As Long
        Public Product As String
        Public Price As Decimal
        Public BuyOrSell As Boolean
        Public Lots As Decimal
        ''' <summary>
        ''' TransactionReturn.Success has value 0, which is the enum default, so a message whose
        ''' Result was never assigned reads as Success.
        ''' </summary>
        Public Result As TransactionReturn

    End Class

    'server only
    Public Class NewQuoteStatus1
        Inherits SocketManagedU.UserMessage
        Public Price As Decimal
        Public BuyOrSell As Boolean
        Public QuoteNumber As Integer
        Public User_id As String
        Public QuoteDate As DateTime
        Public CurrencyPair As String
        Public Rate As Decimal
        Public Status As String
    End Class

    'server and client
    Public Class CloseConnection
        Inherits SocketManagedU.UserMessage
    End Class

    'client only 
    Public Class OnlineUser
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The array is Nothing until assigned, not an empty array, so readers that loop over it
        ''' must test for Nothing first.
        ''' </summary>
        Public User_id() As String
    End Class

    'client only
    Public Class QuoteLog
        Inherits SocketManagedU.UserMessage
        Public dt As Silverlight.DataTable
    End Class
    'server and client
    Public Class GroupSettingUpdate
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The four arrays are independent fields. Nothing here forces equal lengths, so any
        ''' pairing by index (name, row, column, value) is kept only by the code that fills and
        ''' reads them.
        ''' </summary>
        Public DTName() As String
        Public DTRow() As Integer
        Public DTColumn() As Integer
        Public Value() As Object
    End Class
    'server and client
    Public Class AutoManualUpdate
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' There are two pairs of arrays, Row with Value and AllowDealRow with AllowDealValue.
        ''' Their lengths are not tied together by this class.
        ''' </summary>
        Public Row() As Integer
        Public Value() As Boolean
        Public AllowDealRow() As Integer
        Public AllowDealValue() As Boolean

    End Class

    'client only
    Public Class RequestGroupUser
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The group is named by this string. Its counterpart reply, GroupUserList, returns the
        ''' users as a DataTable.
        ''' </summary>
        Public GroupName As String
    End Class

    'server only
    Public Class GroupUserList
        Inherits SocketManagedU.UserMessage
        Public User_id As Silverlight.DataTable
    End Class

    'client only
    Public Class ChangeMarkUp
        Inherits SocketManagedU.UserMessage
        Public product As String
        Public IncrOrDesc As Boolean 'true = incr   false=desc
    End Class


    'client only
    Public Class SystemSetting
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The setting name and its value are both sent as strings, so any typed value has to be
        ''' converted by the sender and the receiver.
        ''' </summary>
        Public Name As String
        Public value As String
    End Class

    'server only
    Public Class TransactionRejectByDealer
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The user id is lower-case here, while TransactionConfirmByDealer spells it Userid. The
        ''' two are separate fields with no shared base.
        ''' </summary>
        Public userid As String
    End Class
    'client only 
    Public Class DuplicateKick
        Inherits SocketManagedU.UserMessage
    End Class
    'client only 
    Public Class MaintenanceKick
        Inherits SocketManagedU.UserMessage
    End Class
    'server only 
    Public Class ConnectionFull
    End Class

    'server only 
    Public Class TransactionData
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The four tables are separate references, and any of them may be Nothing if the sender
        ''' did not fill it.
        ''' </summary>
        Public NonSettled As Silverlight.DataTable
        Public Settled As Silverlight.DataTable
        Public LimitOrder As Silverlight.DataTable
        Public OKLimitOrder As Silverlight.DataTable
    End Class

    'client only 
    Public Class RacePliq
        Inherits SocketManagedU.UserMessage
    End Class

    'client only 
    Public Class RaceProcessDealRequest
        Inherits SocketManagedU.UserMessage
    End Class

    'server only 
    Public Class RaceDealLimit
        Inherits SocketManagedU.UserMessage
    End Class

    'server only 
    Public Class RaceNewStopLimitOrThatNonSettledTransactionJustGone
        Inherits SocketManagedU.UserMessage
    End Class

    'server only 
    Public Class RaceCancelStopLimitOrThatNonSettledTransactionJustGone
        Inherits SocketManagedU.UserMessage
    End Class
    'server only 
    Public Class RaceCancelStopLimitButShouldNotOccur
        Inherits SocketManagedU.UserMessage
    End Class
    'client only 
    Public Class GlobalGroupBoolean
        Inherits SocketManagedU.UserMessage
        Public g() As Boolean

    End Class
    'client only

    Public Class NewLimitOrder
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The order is sent as a string array. The LimitOrderReturn codes for wrong strings, such
        ''' as LimitOrderTypeStringWrong and DurationStringWrong, show that the receiving side
        ''' parses these entries.
        ''' </summary>
        Public InputString() As String
    End Class

    'server only

    Public Class NewLimitOrderResult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The default value Success (0) applies if Result is never set.
        ''' </summary>
        Public Result As LimitOrderReturn
    End Class

    'both server and client
    Public Class QuabeTecOperation
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' TableName names the target, InputString carries values, OperationType picks one of the
        ''' QuabeTecOperationType members and UpdateFields lists columns. Arrays stay Nothing unless
        ''' filled.
        ''' </summary>
        Public TableName As String
        Public InputString() As String
        Public OperationType As QuabeTecOperationType
        Public UpdateFields() As String
    End Class
    ''' <summary>
    ''' No member has an explicit value, so Insert=0, Update=1, UpdateIncludePrimary=2, Delete=3 and
    ''' DeleteWithoutTransaction=4. Inserting a new member anywhere but the end shifts every later
    ''' number.
    ''' </summary>
    Public Enum QuabeTecOperationType
        Insert
        Update
        UpdateIncludePrimary

        Delete
        DeleteWithoutTransaction

    End Enum


    'client only

    Public Class GetFromDatabase
        Inherits SocketManagedU.UserMessage

        Public TableName As String
        ''' <summary>
        ''' The key arrives as a string array alongside the table name, with no type information per
        ''' element.
        ''' </summary>
        Public KeyInputString() As String
    End Class


    'server only

    Public Class ExecuteNonQuery
        Inherits SocketManagedU.UserMessage

        Public c As String
        ''' <summary>
        ''' Both flags default to False. An ExecuteNonQuery built without setting writelog therefore
        ''' carries False, which is not the value marked normal.
        ''' </summary>
        Public MustThrowException As Boolean
        Public writelog As Boolean '' True for normal
    End Class

    'server only
    Public Class DealLimitOrderByDealer
        Inherits SocketManagedU.UserMessage

        ''' <summary>
        ''' The limit order is named by its Long number and dealt at the given Decimal price.
        ''' </summary>
        Public LimitOrderNumber As Long
        Public Price As Decimal
    End Class


    'server only
    Public Class DealLimitOrderByDealerSuccessOrNot
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The result reuses TransactionReturn, so an unset Result reads as Success. LimitOrder
        ''' echoes which order the result is for.
        ''' </summary>
        Public Result As TransactionReturn
        Public LimitOrder As Long
    End Class

    'server only
    Public Class NewStopLimit
        Inherits SocketManagedU.UserMessage
        Public InputString() As String
        ''' <summary>
        ''' InputString holds the stop-limit fields as strings, and TransactionNumber links them to
        ''' an existing transaction.
        ''' </summary>
        Public TransactionNumber As Long
    End Class

    'server only
    Public Class CancelLimitR
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' LimitOrder and TransactionNumber are both Long fields on one line, each defaulting to 0.
        ''' </summary>
        Public LimitOrder, TransactionNumber As Long
        Public Response As Boolean
    End Class
    'client only
    Public Class CancelLimitResult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The outcome is an Integer here, whereas CancelLimitResultNew reports a LimitOrderReturn.
        ''' </summary>
        Public SuccessDeletedReached As Integer
    End Class

    'server only
    Public Class QuoteStop
        Inherits SocketManagedU.UserMessage
    End Class

    'both server and client
    Public Class RequestQuery
        Inherits SocketManagedU.UserMessage
        Public Query As String
        ''' <summary>
        ''' One class carries both a query string and a table. Either may be Nothing depending on
        ''' the direction in which it is sent.
        ''' </summary>
        Public DT As Silverlight.DataTable
    End Class
    Public Class QueryResult
        Inherits SocketManagedU.UserMessage
        Public DT As Silverlight.DataTable
        ''' <summary>
        ''' QueryResult pairs the table with an error string. The sender decides which one is
        ''' filled.
        ''' </summary>
        Public ErrorString As String
    End Class

    'client only
    Public Class ExecuteNonQueryResult 'equivalent to QueryResult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' Unlike QueryResult, this class has no DT field, so only the error text comes back.
        ''' </summary>
        Public ErrorString As String
    End Class

    'both server and client
    Public Class ConnectionResult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' Msg and Code are separate arrays of strings and integers whose matching lengths this
        ''' class does not enforce. TransactionResult and DemoUserRegisterAndResult have the same
        ''' pair.
        ''' </summary>
        Public Msg() As String
        Public Code() As Integer
    End Class

    Public Class TransactionType
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The kind is a plain Integer, not one of the enums in this class, so its meaning is kept
        ''' by the code that reads it.
        ''' </summary>
        Public TType As Integer
    End Class

    'server only
    Public Class TransactionResult
        Inherits SocketManagedU.UserMessage
        Public Msg() As String
        Public Code() As Integer
    End Class

    'client only
    Public Class RequestDeleteTransaction
        Inherits SocketManagedU.UserMessage
        Public TransactionNumber As Long
        ''' <summary>
        ''' Together with TransactionNumber, the direction flag identifies the transaction to
        ''' delete.
        ''' </summary>
        Public BuyOrSell As Boolean
    End Class

    'server only

    Public Class RequestDeleteTransactionResult
        Inherits SocketManagedU.UserMessage
        Public OKorNot As Boolean
        ''' <summary>
        ''' OKorNot defaults to False. RelatedTransaction is Nothing unless the sender attaches a
        ''' table.
        ''' </summary>
        Public RelatedTransaction As Silverlight.DataTable
    End Class

    'client only

    Public Class DeleteTransaction
        Inherits SocketManagedU.UserMessage

        Public TransactionNumber As Long
        Public BuyOrSell As Boolean
        ''' <summary>
        ''' Together with TransactionNumber and BuyOrSell, this third flag defaults to False.
        ''' </summary>
        Public SecondEdition As Boolean
    End Class
    'server only
    Public Class DeleteTransactionResult
        Inherits SocketManagedU.UserMessage
        Public OKorNot As Boolean

    End Class


    'Client only
    Public Class GetCurrentAccountStatus
        Inherits SocketManagedU.UserMessage
        Public user_id As String
    End Class

    'server only
    Public Class GetCurrentAccountStatusResult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The result carries three independent tables, a one-row user table plus settled and
        ''' non-settled transactions.
        ''' </summary>
        Public UserOneRowTable As Silverlight.DataTable
        Public SettledTransaction As Silverlight.DataTable
        Public NonSettledTransaction As Silverlight.DataTable

    End Class

    'client only

    Public Class ClientSetting
        Inherits SocketManagedU.UserMessage
        Public SettingDealLots As Decimal
        ''' <summary>
        ''' SettingDealType uses the ISEnumAutoNewPliq enum, while SettingLimitType is a plain
        ''' Integer.
        ''' </summary>
        Public SettingDealType As ISEnumAutoNewPliq.AutoNewPliqtSatus
        Public SettingLimitLots As Decimal
        Public SettingLimitType As Integer
        Public SettingLimitBuyOrSell As Boolean


    End Class

    'client only

    Public Class SendMessageToClient
        Inherits SocketManagedU.UserMessage
        Public Client As String
        Public Subject As String
        ''' <summary>
        ''' Client, Subject and MainText are all strings and are Nothing unless set.
        ''' </summary>
        Public MainText As String
    End Class
    'client only

    Public Class ChangePassowrd
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The class name is spelled ChangePassowrd, and code must use it exactly as written. The
        ''' paired reply is ChangePasswordResult, which has no fields.
        ''' </summary>
        Public password As String


    End Class

    'server only
    Public Class ChangePasswordResult
        Inherits SocketManagedU.UserMessage

    End Class

    'client only
    Public Class EditLimitOrder
        Inherits SocketManagedU.UserMessage
        Public InputString() As String

    End Class
    'server only
    Public Class EditLimitOrderResult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The flag defaults to False, so an unset result reads as not ok. EditLimitOrderResultNew
        ''' carries a LimitOrderReturn instead.
        ''' </summary>
        Public ok As Boolean
    End Class
    Public Enum LimitOrderOperation
        ''' <summary>
        ''' New is a VB keyword, so it must be bracketed to be an enum member. With no explicit
        ''' values, New=0, Edit=1 and Delete=2.
        ''' </summary>
        [New]
        Edit
        Delete
    End Enum

    'client only

    Public Class CutMargin
        Inherits SocketManagedU.UserMessage
        Public user_id As String
        Public gn As String
    End Class
    'server only

    Public Class CutMarginSuccess
        Inherits SocketManagedU.UserMessage
    End Class

    'client only
    Public Class OKtheMargin
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' Only the user id is carried. The message has no amount or group field.
        ''' </summary>
        Public user_id As String
    End Class

    'client only
    Public Class SaveCurrnecy
        Inherits SocketManagedU.UserMessage
        Public ControlName As String
        ''' <summary>
        ''' A ControlName string is paired with a Product string.
        ''' </summary>
        Public Product As String
    End Class
    'client only	
    Public Class ClientLoginWithRelogin
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
        ''' <summary>
        ''' ReLogin defaults to False, so a sender that does not set it sends a plain login.
        ''' </summary>
        Public ReLogin As Boolean

    End Class

    'client only	
    Public Class DealerLoginWithRelogin
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
        ''' <summary>
        ''' This has the same shape as ClientLoginWithRelogin. The class type alone separates dealer
        ''' from client.
        ''' </summary>
        Public ReLogin As Boolean

    End Class

    'client only
    Public Class ChangeMarkUpWithGroup
        Inherits SocketManagedU.UserMessage
        Public product As String
        Public IncrOrDesc As Boolean 'true = incr   false=desc
        Public IsPublic As Boolean
        ''' <summary>
        ''' ChangeMarkUpWithGroup extends ChangeMarkUp with IsPublic and GroupName. Both default to
        ''' False and Nothing.
        ''' </summary>
        Public GroupName As String

    End Class

    'client only
    Public Class RequestPrice
        Inherits SocketManagedU.UserMessage
        Public Product As String
        Public Period As String
        ''' <summary>
        ''' This is an Integer count, which defaults to 0 when not set.
        ''' </summary>
        Public NumberOfHistorical As Integer

    End Class

    'client only
    Public Class RemoveAllPrice
        Inherits SocketManagedU.UserMessage

    End Class
    'server only
    Public Class RemoveAllPriceSuccess
        Inherits SocketManagedU.UserMessage

    End Class

    'client only
    Public Class RequestISQuery
        Inherits SocketManagedU.UserMessage
        Public S As QuabeTec.ISSelectArray

        Public W As QuabeTec.ISExpression
        Public O As QuabeTec.ISExpressionArray ''orderby
        Public G As QuabeTec.ISExpressionArray ''groupby

        ''' <summary>
        ''' The flag defaults to False.
        ''' </summary>
        Public IsDistinct As Boolean
    End Class

    'client only
    Public Class RequestISQueryJoin
        Inherits SocketManagedU.UserMessage
        Public S As QuabeTec.ISSelectArray
        ''' <summary>
        ''' RequestISQueryJoin carries only the select and where parts, with no order, group or
        ''' distinct fields.
        ''' </summary>
        Public W As QuabeTec.ISExpression

    End Class


    'client only
    Public Class RequestUserRoleQuery
        Inherits SocketManagedU.UserMessage


        ''' <summary>
        ''' The role is named by a single string.
        ''' </summary>
        Public Role_Name As String
    End Class

    'client only
    Public Class RequestProductConnection 'Request New Product connection
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The array is Nothing until assigned.
        ''' </summary>
        Public Product() As String


    End Class


    'server only
    Public Class StartQuoteByDealerWithUser
        Inherits SocketManagedU.UserMessage
        Public Currency As String
        Public SourcePrice As Decimal    'to preserve decimal place
        Public BidPrice As Decimal
        Public AskPrice As Decimal
        ''' <summary>
        ''' StartQuoteByDealerWithUser is StartQuoteByDealer plus a User_id. Its message ID is also
        ''' the one GetMessageID hands out for AgentViewerLoginWithRelogin when OldAgentConnection
        ''' is True.
        ''' </summary>
        Public User_id As String
    End Class


    'client only	
    Public Class ClientLoginWithReloginWithProduct
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
        Public ReLogin As Boolean
        ''' <summary>
        ''' The client, dealer and agent variants with Product have identical fields, so again only
        ''' the type distinguishes them.
        ''' </summary>
        Public Product() As String

    End Class

    'client only	
    Public Class DealerLoginWithReloginWithProduct
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
        Public ReLogin As Boolean
        Public Product() As String

    End Class

    'client only	
    Public Class AgentLoginWithReloginWithProduct
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
        Public ReLogin As Boolean
        Public Product() As String

    End Class


    'server only
    Public Class EditLimitOrderResultNew
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' Success (0) is what an unassigned Result reads as.
        ''' </summary>
        Public Result As LimitOrderReturn
    End Class

    'client only
    Public Class CancelLimit
        Inherits SocketManagedU.UserMessage
        Public LimitOrder As Long
        ''' <summary>
        ''' Both fields default to zero and False.
        ''' </summary>
        Public Response As Boolean
    End Class

    'server only
    Public Class CancelLimitResultNew
        Inherits SocketManagedU.UserMessage

        ''' <summary>
        ''' This reports cancellation through LimitOrderReturn, so an unset Result reads as Success.
        ''' </summary>
        Public Result As LimitOrderReturn

    End Class

    Public Class DemoUserRegisterAndResult ''using the same message for return
        Inherits SocketManagedU.UserMessage
        Public InputString() As String 'telephone, email, firstname, lastname, locationobject string, referralcode
        Public ServerDefault() As String 'currency, newcountry, ReferalName, FundedBy
        Public Msg() As String
        Public Code() As Integer
        Public DemoDeposit As Decimal ''server reply
        Public VerificationCode As String ''client send the sms code
        ''' <summary>
        ''' The flag defaults to False, so a reply that never sets it reads as an unverified code.
        ''' </summary>
        Public VerificationCodeSuccess As Boolean
    End Class

    'server and client
    Public Class GroupSettingUpdateNew
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' This is GroupSettingUpdate with DTRow (Integer) replaced by DTProduct (String), so
        ''' entries are keyed by product name instead of row number.
        ''' </summary>
        Public DTName() As String
        Public DTProduct() As String
        Public DTColumn() As Integer
        Public Value() As Object
    End Class

    'server and client
    Public Class AutoManualUpdateNew
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' There are nine independent pairs, each a product-name array with a value array: one
        ''' Decimal, six Boolean and two Integer. Each pair's lengths must be kept equal by its
        ''' users, because the class does not check them.
        ''' </summary>
        Public AutoDealLotsProduct() As String
        Public AutoDealLotsValue() As Decimal
        Public AllowDealProduct() As String
        Public AllowDealValue() As Boolean

        Public AllowLimitOrderProduct() As String
        Public AllowLimitOrderValue() As Boolean

        Public AllowAdvancedLimitOrderProduct() As String
        Public AllowAdvancedLimitOrderValue() As Boolean

        Public DealAcceptRangeProduct() As String
        Public DealAcceptRangeValue() As Boolean

        Public AllowOneWeekLimitOrderProduct() As String
        Public AllowOneWeekLimitOrderValue() As Boolean

        Public AllowOneDayLimitOrderProduct() As String
        Public AllowOneDayLimitOrderValue() As Boolean

        Public LimitOrderMinAcceptRangeProduct() As String
        Public LimitOrderMinAcceptRangeValue() As Integer

        Public StopLimitAcceptRangeProduct() As String
        Public StopLimitAcceptRangeValue() As Integer
    End Class

    'client only	
    Public Class RequestHistoricalPrice
        Inherits SocketManagedU.UserMessage
        Public Product As String
        Public Period As String
        Public LatestTime As Date ''the back end will find earlier
        ''' <summary>
        ''' A Long that defaults to 0 travels alongside the product, period and date.
        ''' </summary>
        Public RecordOrder As Long
    End Class

    'server only	
    Public Class RequestHistoricalResult
        Inherits SocketManagedU.UserMessage
        Public Data As Silverlight.DataTable
    End Class

    'From webserver 

    Public Class DemoUserRequestVerificationCodeAndResult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' The field is a raw byte array, which this class neither builds nor reads.
        ''' </summary>
        Public Result() As Byte
    End Class

    'server only
    Public Class WebLogin
        Inherits SocketManagedU.UserMessage
        Public Username As String
        ''' <summary>
        ''' WebLogin carries the same two string fields as the other login messages.
        ''' </summary>
        Public Password As String

    End Class
    'client only	
    Public Class ClientLoginWithReloginWithProductWithWeb
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
        Public ReLogin As Boolean
        Public Product() As String
        ''' <summary>
        ''' This Boolean shares its name with the nested WebLogin class. Inside this class's body,
        ''' the bare name WebLogin resolves to the field.
        ''' </summary>
        Public WebLogin As Boolean
    End Class

    'client only	
    Public Class AgentViewerLoginWithRelogin
        Inherits SocketManagedU.UserMessage
        Public Username As String
        Public Password As String
        ''' <summary>
        ''' This is the type that GetMessageID remaps when OldAgentConnection is True.
        ''' </summary>
        Public ReLogin As Boolean

    End Class

    'server only
    Public Enum LimitOrderReturn
        ''' <summary>
        ''' Every member has an explicit value, so reordering lines does not change any existing
        ''' number. Unknown stays 51 even though members 52 to 58 follow it, and any new member
        ''' needs an unused number such as 59.
        ''' </summary>
        Success = 0

        UserNotExist = 1
        NotEnoughMargin = 2

        LimitOrderNumberShouldBeZero = 3
        LimitOrderNumberNotFound = 4

        OrderTypeShouldBeEmpty = 5

        ProductNotExist = 6
        ProductNotAllowLimitOrder = 7
        ProductNotAllowAdvancedLimitOrder = 8
        ProductNotAllowOneDayLimitOrder = 9
        ProductNotAllowOneWeekLimitOrder = 10

        GroupNotAllowLimitOrder = 11
        GroupNotAllowAdvancedLimitOrder = 12
        GroupNotAllowOneDayLimitOrder = 13
        GroupNotAllowOneWeekLimitOrder = 14

        SystemNotAllowLimitOrder = 15
        SystemNotAllowAdvancedLimitOrder = 16
        SystemNotAllowOneDayLimitOrder = 17
        SystemNotAllowOneWeekLimitOrder = 18

        ProductNotAvaliable = 19

        PliqTransactionNumberNotFound = 20
        PliqBuyorSellError = 21

        UpperLimitOrLowerLimitMustHaveValue = 22
        UpperAndLowerLimitDontHaveStopLossOrStopProfit = 23
        StopLossOrStopProfitCannotBePliqLimitOrder = 24
        StopLimitDontHaveStopLossOrStopProfit = 25
        StopLimitOnlyHasUpperOrLower = 26
        StopLimitOnlySupportPliqLimitOrderType = 27

        MustEditUpperLimitOnly = 28
        MustEditLowerLimitOnly = 29

        UpperLimitMustNumber = 30
        UpperLimitTooFarFromMarket = 31
        UpperLimitTooCloseFromMarket = 32

        LowerLimitMustNumber = 33
        LowerLimitTooFarFromMarket = 34
        LowerLimitTooCloseFromMarket = 35

        StopProfitMustNumber = 36
        StopProfitTooFarFromLimit = 37
        StopProfitTooCloseFromLimit = 38

        StopLossMustNumber = 39
        StopLossTooFarFromLimit = 40
        StopLossTooCloseFromLimit = 41

        LotsNumberNotValid = 42
        CannotCancelOrEditWhenStatusIsNotPending = 43
        ReachStatusInvalid = 44
        LimitOrderTypeStringWrong = 45
        DurationStringWrong = 46
        ReachStatusStringWrong = 47
        StopLimitCannotChangeToNormalLimit = 48
        NormalLimitCannotChangeToStopLimit = 49
        NormalLimitDontSupportPliqLimitOrderType = 50

        Unknown = 51

        NewLimitOrderRejected = 52
        DeleteLimitOrderRejected = 53
        EditLimitOrderRejected = 54
        NewLimitOrderVerifying = 55
        DeleteLimitOrderVerifying = 56
        EditLimitOrderVerifying = 57
        CannotOperateLimitOrderWhileVerifying = 58
    End Enum

    Public Class ConfirmLimitOrder
        Inherits SocketManagedU.UserMessage
        Public RowIndex As Integer
        ''' <summary>
        ''' RowIndex defaults to 0 and Confirm to False, so an untouched message names the first row
        ''' and does not confirm it.
        ''' </summary>
        Public Confirm As Boolean
    End Class

    'middle to client
    Public Enum TransactionReturn
        ''' <summary>
        ''' The values are explicit and run from 0 to 21 without gaps. Success is 0, the enum
        ''' default, so any field of this type that is never set reads as Success.
        ''' </summary>
        Success = 0
        DealerReject = 1
        OverSafeFromLastDeal = 2
        VeryDifferentFromCurrentPrice = 3
        NotEnoughMargin = 4
        DealStop = 5
        TradingLimitExcess = 6
        Unknown = 7
        NotEnoughMarginInLimitOrder = 8
        TradingLimitExcessInLimitOrder = 9
        AccountLock = 10
        NotEnoughLotsForPliq = 11
        PriceInconsistent = 12
        ProductNotAvaliable = 13
        LotsIncorrectWithMultiplier = 14
        LotsIncorrectWithMinLots = 15
        LotsIncorrectWithMaxLots = 16
        UserNotFound = 17
        OtherRequestIsWaiting = 18
        TransactionTypeWrong = 19
        GroupPositionLockNotAllow = 20
        ProductPositionLockNotAllow = 21
    End Enum


    'client only	
    Public Class SpecialCaseGroupSettingUpdateNew 'Special case due to Demo package  adding product after the loginverifyresult
        Inherits SocketManagedU.UserMessage
        ''' <summary>
        ''' SpecialCaseGroupSettingUpdateNew has exactly the fields of GroupSettingUpdateNew, so the
        ''' two differ only by class.
        ''' </summary>
        Public DTName() As String
        Public DTProduct() As String
        Public DTColumn() As Integer
        Public Value() As Object
    End Class

    ''' <summary>
    ''' The override checks the instance switch first and otherwise hands the type straight to the
    ''' base lookup. It never computes an ID itself, so every value it returns is one the base class
    ''' produced.
    ''' </summary>
    Public Overrides Function GetMessageID(t As System.Type) As Integer
        ' When the switch is False, both branches below are skipped and every type, including
        ' AgentViewerLoginWithRelogin, gets the base ID.
        If OldAgentConnection Then
            If t Is GetType(AgentViewerLoginWithRelogin) Then
                ' If the base gives StartQuoteByDealerWithUser the ID 57, then with the switch on,
                ' AgentViewerLoginWithRelogin also returns 57. StartQuoteByDealerWithUser itself
                ' takes the Else path and returns 57 too, so the two types share one ID.
                Return MyBase.GetMessageID(GetType(StartQuoteByDealerWithUser))
            Else
                Return MyBase.GetMessageID(t)
            End If
        Else
            Return MyBase.GetMessageID(t)
        End If
    End Function
    ''' <summary>
    ''' Shared and built once, the array holds 20 entries in the order listed. Because it is a
    ''' public array field, any caller can reassign elements, and the change is seen by every user
    ''' of the class.
    ''' </summary>
    Public Shared ExT() As System.Type =
                  {GetType(FXClientUDLL.QuabeTec.ISSelectArray),
                   GetType(FXClientUDLL.QuabeTec.ISExpression),
                   GetType(FXClientUDLL.QuabeTec.ISTwoParameterExpression),
                   GetType(FXClientUDLL.QuabeTec.ISOperator),
                   GetType(FXClientUDLL.QuabeTec.ISConcatAnd),
                   GetType(FXClientUDLL.QuabeTec.ISConcatOr),
                   GetType(FXClientUDLL.QuabeTec.ISInSet),
                   GetType(FXClientUDLL.QuabeTec.ISOneParameterExpression),
                   GetType(FXClientUDLL.QuabeTec.ISNot),
                   GetType(FXClientUDLL.QuabeTec.ISIsNull),
                   GetType(FXClientUDLL.QuabeTec.ISSum),
                   GetType(FXClientUDLL.QuabeTec.ISMax),
                  GetType(FXClientUDLL.QuabeTec.ISMin),
                  GetType(FXClientUDLL.QuabeTec.ISCount),
                  GetType(FXClientUDLL.QuabeTec.ISAbs),
                   GetType(FXClientUDLL.QuabeTec.ISIIF),
                   GetType(FXClientUDLL.QuabeTec.ISDateAdd),
                   GetType(FXClientUDLL.QuabeTec.ISToDate),
                   GetType(FXClientUDLL.QuabeTec.ISRound),
                   GetType(FXClientUDLL.QuabeTec.ISDateAdd)}
End Class
