Partial Public Class clsWU

    ''' <summary>
    ''' Asks the update service for updated files of the profile (ProfileKey, or the one the object
    ''' was made with when empty) and downloads them in the background. Manual shows a message when
    ''' there is nothing to update or the service can't be reached. When files were downloaded
    ''' OnRequestRestart follows (or the restart question); OnComplete ends every run.
    ''' </summary>
    Public Sub Update(ByVal ProfileKey As String, ByVal Manual As Boolean)
        ' One run at a time: a run waiting for its restart keeps _WebUpdate.
        If _WebUpdate IsNot Nothing Then Return

        _WebUpdate = New WebUpdate.Automation(_ServiceURL, If(String.IsNullOrEmpty(ProfileKey), _ProfileKey, ProfileKey), _Username, _Password, _Identity, My.Application.Info.DirectoryPath)
        AddHandler _WebUpdate.OnRequestRestart, AddressOf _WebUpdate_OnRequestRestart
        AddHandler _WebUpdate.OnClose, AddressOf _WebUpdate_OnClose

        If SettingExists("WU_LastUpdate") Then
            _Settings("WU_LastUpdate") = Date.Now
            _Settings.Save()
        End If

        _WebUpdate.Start(Manual)
    End Sub
End Class
