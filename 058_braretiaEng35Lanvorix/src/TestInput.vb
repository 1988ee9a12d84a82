Imports Newtonsoft.Json
Imports System.Data.OleDb

Friend Class TestInput
    ''' <summary>
    ''' Returns True (stored as -1 in the Integer result) when any element of oCmp equals oVal,
    ''' otherwise False (0), so callers test the result against 0.
    ''' </summary>
    Public Shared Function Arr(ByVal oVal As Object, ByRef oCmp As Object) As Integer
        For n As Integer = 0 To oCmp.Length - 1
            If oCmp(n) = oVal Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Decrypts sSecurity into exactly three semicolon-separated fields: rebate, price password
    ''' ("NONE" becomes empty) and an expiry stamp of four-digit year, two-digit month and two-digit
    ''' day; returns 100 for a bad format, 101 once expired, otherwise 0.
    ''' </summary>
    Public Shared Function GetSecurity(ByVal sSecurity As String, ByRef dRebate As Double, ByRef sPrsPwd As String) As Integer
        Dim sString() As String
        Dim sDecrypted As String = Helper.BraretiaCrypt("D", "LanvorixBraretia", sSecurity)
        If sDecrypted.Length = 0 Then Return 100     ''Fehlermeldung ' Security Datei nicht korrekt'
        sString = sDecrypted.Split(";"c)
        If sString.Length <> 3 Then Return 100     ''Fehlermeldung ' Security Datei nicht korrekt'
        dRebate = Val(sString(0))
        sPrsPwd = sString(1)
        If sPrsPwd = "NONE" Then sPrsPwd = ""
        ' PRÜFUNG
        Dim dNow As DateTime = Now
        ' Year, then month, then day are compared, so the expiry day itself still passes.
        If Year(dNow) > Val(sString(2).Substring(0, 4)) Then Return 101  '' Fehlermeldung ' Freigabe abgelaufen '
        If Year(dNow) = Val(sString(2).Substring(0, 4)) Then
            If Month(dNow) > Val(sString(2).Substring(4, 2)) Then Return 101
            If Month(dNow) = Val(sString(2).Substring(4, 2)) Then
                If Day(dNow) > Val(sString(2).Substring(6, 2)) Then Return 101
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns 0 only for "PT", "GS" or "RT"; any other type yields 1.
    ''' </summary>
    Public Shared Function ExchangerType(ByVal sType As String) As Integer
        If Arr(sType, {"PT"}) = 0 Then
            If Arr(sType, {"GS"}) = 0 Then
                If Arr(sType, {"RT"}) = 0 Then
                    Return 1     ''Fehlermeldung ' falscher Austauschertyp '  
                End If
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Zero counts as unset, so GetLimit(0, 5) returns 5 while GetLimit(3, 5) returns 3.
    ''' </summary>
    Public Shared Function GetLimit(ByVal dUser As Double, ByVal dDef As Double) As Double
        If dUser = 0.0 Then dUser = dDef
        Return dUser
    End Function
End Class
