' Plain stand-in for the Silverlight runtime (the host, which does not run here): the interface
' control that the connection classes are given, and MessageBox. Only what this library calls.
Imports System.Collections.Concurrent
Imports System.Threading

Namespace System.Windows.Controls
    ''' <summary>
    ''' The interface control. The one thing the socket library needs of it: run a call on the
    ''' control's own thread, in the order the calls were posted (as Silverlight's dispatcher does).
    ''' </summary>
    Public Class Control
        Private ReadOnly Calls As New BlockingCollection(Of Action)

        Public Sub New()
            Dim t As New Thread(Sub()
                                    For Each a In Calls.GetConsumingEnumerable()
                                        a()
                                    Next
                                End Sub)
            t.IsBackground = True
            t.Start()
        End Sub

        Public Sub BeginInvoke(ByVal a As Action)
            Calls.Add(a)
        End Sub
    End Class
End Namespace

Namespace System.Windows
    Public NotInheritable Class MessageBox
        ''' <summary>No window here: the text goes to standard output.</summary>
        Public Shared Sub Show(ByVal messageBoxText As String)
            Console.WriteLine(messageBoxText)
        End Sub
    End Class
End Namespace
