' COM-visible holder that exposes a JSON string to browser script.
Imports System.Runtime.InteropServices

<ComVisible(True)>
Public Class JsonCls
    Public Property json As String

End Class
