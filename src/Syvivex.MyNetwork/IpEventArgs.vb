''' <summary>
''' Arguments of ClientTcp.DataReceived. The received text is not carried here: it is read with
''' ClientTcp.ObtenirBuffer.
''' </summary>
Public Class IpEventArgs
    Inherits EventArgs
End Class
