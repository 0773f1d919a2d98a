' Builds a login-based client on FXProcessLoginAndRC with the Client role, and exposes it through
' two matching sets of overloads. Incoming messages reach PM overloads, each of which raises the
' same-named event with the message unchanged, so listeners subscribe to events rather than
' reading state here. Outgoing messages go through Send overloads, one per message type, that hand
' the message to S.Send and return its Boolean. The untyped UserMessage overload throws, so
' callers can only send the message types listed here.
Imports SocketManagedU
Imports FXMessageG
Imports SocketManagedU.SystemMessageGroup
Imports System.Windows.Controls
Public Class FXClientProcess
    Inherits FXProcessLoginAndRC



    Public Sub New(ByVal IPAddressString() As String, ByVal port As Integer, ByVal FirstTry As Integer, ByVal TryAllIP As Boolean, ByVal GetIPWebServer As String, ByVal UserName As String, ByVal Password As String, ByVal CurrentForm As Control, ByVal MyISystem As FXClientUDLL.QuabeTec.ISystem, ByVal Product() As String, Optional ByVal EncryptOrNot As Boolean = True, Optional ByVal IsKeepConnect As Boolean = True)
        ' Forwards every argument to the base, fixes the role to LoginRole.Client and appends True
        ' as the last argument. Unlike FXChartProcess, the caller picks FirstTry and TryAllIP, and
        ' EncryptOrNot and IsKeepConnect default to True.
        MyBase.New(IPAddressString, port, FirstTry, TryAllIP, GetIPWebServer, UserName, Password, FXClientUDLL.FXProcessLoginAndRC.LoginRole.Client, CurrentForm, MyISystem, Product, EncryptOrNot, IsKeepConnect, True)

    End Sub

    ''' <summary>
    ''' The message's static type picks the PM overload, so a message typed only as a base class
    ''' will not bind to these specific overloads.
    ''' </summary>
    Public Sub PM(ByVal m As FXMessageG.TransactionDealByDealerClient)
        RaiseEvent TransactionDealByDealerClient(m)
    End Sub
    Public Event TransactionDealByDealerClient(ByVal m As FXMessageG.TransactionDealByDealerClient)

    Public Sub PM(ByVal m As FXMessageG.TransactionData)


    End Sub

    Public Sub PM(ByVal m As FXMessageG.NewLimitOrderResult)
        RaiseEvent NewLimitOrderResult(m)
    End Sub
    Public Event NewLimitOrderResult(ByVal m As FXMessageG.NewLimitOrderResult)

    Public Sub PM(ByVal m As FXMessageG.CancelLimitResult)
        RaiseEvent CancelLimitResult(m)
    End Sub
    Public Event CancelLimitResult(ByVal m As FXMessageG.CancelLimitResult)

    ''' <summary>
    ''' Kept as a separate event from CancelLimitResult, so a listener attached to one is not
    ''' notified by messages of the other type.
    ''' </summary>
    Public Sub PM(ByVal m As FXMessageG.CancelLimitResultNew)
        RaiseEvent CancelLimitResultNew(m)
    End Sub
    Public Event CancelLimitResultNew(ByVal m As FXMessageG.CancelLimitResultNew)


    Public Sub PM(ByVal m As FXMessageG.EditLimitOrderResultNew)
        RaiseEvent EditLimitOrderResultNew(m)
    End Sub
    Public Event EditLimitOrderResultNew(ByVal m As FXMessageG.EditLimitOrderResultNew)




    ''' <summary>
    ''' Nothing is changed here when this race message arrives, so any reconciliation of orders or
    ''' transactions is left entirely to subscribers.
    ''' </summary>
    Public Sub PM(ByVal m As FXMessageG.RaceCancelStopLimitOrThatNonSettledTransactionJustGone)
        RaiseEvent RaceCancelStopLimitOrThatNonSettledTransactionJustGone(m)
    End Sub
    Public Event RaceCancelStopLimitOrThatNonSettledTransactionJustGone(ByVal m As FXMessageG.RaceCancelStopLimitOrThatNonSettledTransactionJustGone)

    Public Sub PM(ByVal m As FXMessageG.RaceNewStopLimitOrThatNonSettledTransactionJustGone)
        RaiseEvent RaceNewStopLimitOrThatNonSettledTransactionJustGone(m)
    End Sub
    Public Event RaceNewStopLimitOrThatNonSettledTransactionJustGone(ByVal m As FXMessageG.RaceNewStopLimitOrThatNonSettledTransactionJustGone)

    ''' <summary>
    ''' QuoteStop and QuoteAllow are separate events, so a subscriber tracking whether quoting is
    ''' allowed must handle both.
    ''' </summary>
    Public Sub PM(ByVal m As FXMessageG.QuoteStop)
        RaiseEvent QuoteStop(m)
    End Sub
    Public Event QuoteStop(ByVal m As FXMessageG.QuoteStop)

    Public Sub PM(ByVal m As FXMessageG.QuoteAllow)
        RaiseEvent QuoteAllow(m)
    End Sub
    Public Event QuoteAllow(ByVal m As FXMessageG.QuoteAllow)

    Public Sub PM(ByVal m As FXMessageG.ChangePasswordResult)
        RaiseEvent ChangePasswordResult(m)
    End Sub
    Public Event ChangePasswordResult(ByVal m As FXMessageG.ChangePasswordResult)

    Public Sub PM(ByVal m As FXMessageG.RacePliq)
        RaiseEvent RacePliq(m)
    End Sub
    Public Event RacePliq(ByVal m As FXMessageG.RacePliq)

    ''' <summary>
    ''' This message and TimeOutOtherSide come from SocketManagedU's system group rather than
    ''' FXMessageG, but they are re-raised the same way.
    ''' </summary>
    Public Sub PM(ByVal m As SocketManagedU.SystemMessageGroup.TimeMessage)
        RaiseEvent TimeMessage(m)
    End Sub
    Public Event TimeMessage(ByVal m As SocketManagedU.SystemMessageGroup.TimeMessage)

    Public Sub PM(ByVal m As SocketManagedU.SystemMessageGroup.TimeOutOtherSide)
        RaiseEvent TimeOutOtherSide(m)
    End Sub
    Public Event TimeOutOtherSide(ByVal m As SocketManagedU.SystemMessageGroup.TimeOutOtherSide)

    ''' <summary>
    ''' An argument typed as UserMessage binds here rather than to a typed overload below, and is
    ''' rejected with an exception instead of being sent. Callers must pass one of the specific
    ''' message types.
    ''' </summary>
    Public Function Send(ByVal o As SocketManagedU.UserMessage) As Boolean
        Throw New Exception("you cannot call this directly")
    End Function

    ''' <summary>
    ''' None of the typed Send overloads checks for Nothing or catches exceptions, so either one
    ''' passes straight through S.Send to the caller.
    ''' </summary>
    Public Function Send(ByVal m As FXMessageG.StartQuote) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.TransactionWantConfirm) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.SaveCurrnecy) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.QuoteTimeOut) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.QuoteCancel) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.NewStopLimit) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.NewLimitOrder) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.EditLimitOrder) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.ClientLoginWithRelogin) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.ChangePassowrd) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.ClientSetting) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.RemoveAllPrice) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.RequestPrice) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.RequestHistoricalPrice) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.DemoUserRegisterAndResult) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.CancelLimit) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.CancelLimitR) As Boolean
        Return S.Send(m)
    End Function

    Public Function Send(ByVal m As FXMessageG.RequestISQuery) As Boolean
        Return S.Send(m)
    End Function

End Class
