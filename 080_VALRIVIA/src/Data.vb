Imports System.Text

''' <summary>
''' Bytes handed to and from Symmetric, read and written as text (UTF-8) or as hex.
''' </summary>
Public Class Data

    Public Bytes As Byte() = New Byte() {}

    Public Sub New()
    End Sub

    Public Sub New(ByVal text As String)
        Me.Text = text
    End Sub

    Public Property Text As String
        Get
            Return Encoding.UTF8.GetString(Bytes)
        End Get
        Set(value As String)
            Bytes = Encoding.UTF8.GetBytes(value)
        End Set
    End Property

    ''' <summary>
    ''' Two hex digits per byte, upper case; setting text that is not hex throws FormatException.
    ''' </summary>
    Public Property Hex As String
        Get
            Return BitConverter.ToString(Bytes).Replace("-", "")
        End Get
        Set(value As String)
            If value.Length Mod 2 <> 0 Then Throw New FormatException("Hex text has an odd length")
            Dim b(value.Length \ 2 - 1) As Byte
            For i As Integer = 0 To b.Length - 1
                b(i) = Convert.ToByte(value.Substring(i * 2, 2), 16)
            Next
            Bytes = b
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
