''' <summary>
''' Stores both arguments in shared fields and creates a new SF.FXSO.
''' </summary>
Public Module DLLSC
    Public LWC As LWCClass
    Public Sub SetSC(ByVal l As LWClass, ByVal lc As LWCClass)

        SF.LW = l
        LWC = lc
        SF.FXSO = New FXS(True)
    End Sub
End Module
