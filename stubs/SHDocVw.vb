' Stand-in for the COM interop assembly Interop.SHDocVw: only what Form1.EWebBrowser uses.
' Never called under Mono (no ActiveX object, AttachInterfaces never runs).
Namespace Global.SHDocVw
    Public Interface IWebBrowser2
        Property Silent As Boolean
    End Interface
End Namespace
