''' <summary>
''' Asks for the proxy server's user name and password (clsUser.CheckProxy, when the proxy refuses the request).
''' </summary>
Public Class frmProxyLogin

    Public ReadOnly Property Username As String
        Get
            Return txtUsername.Text
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property

End Class
