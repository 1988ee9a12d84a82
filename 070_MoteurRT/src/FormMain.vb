Imports System.IO
Imports System.Runtime.InteropServices
Imports RE2020

Partial Public Class FormMain


    '----------------------------------------------------------------------------------
    'Rafraîchissement de l'interface graphique
    Private Sub InvokeIfRequired(action As System.Action)
        ' Invoke is synchronous, so the worker thread waits until the UI thread has run the
        ' action.
        If Me.InvokeRequired Then 'Si on est pas dans le UIThread
            Invoke(action)
        Else
            action.Invoke()
        End If
    End Sub


    '----------------------------------------------------------------------------------
    'Pour forcer l'apparition de la fenêtre en cas d'erreur
    Private Sub ForceRestoreWindow()
        Try
            ' Effectue un appel systÃ¨me (API Windows) pour obtenir la position et la taille (ainsi que l'Ã©tat normal, maximisÃ© ou minimisÃ©) de la fenÃªtre spÃ©cifiÃ©e.
            Dim PositionFenetre As New WINDOWPLACEMENT()
            ' Win32 requires length to be set before GetWindowPlacement fills the structure.
            PositionFenetre.length = Marshal.SizeOf(PositionFenetre)
            If GetWindowPlacement(Me.Handle, PositionFenetre) Then
                PositionFenetre.showCmd = SW_SHOWNORMAL ' Modifie l'Ã©tat normal, maximisÃ© ou minimisÃ© de la fenÃªtre spÃ©cifiÃ©e par l'objet Form (selon l'Ã©numÃ©ration SHOW_WINDOW).
                SetWindowPlacement(Me.Handle, PositionFenetre)
            End If
    
            ' ForÃ§ons la fenÃªtre Ã  l'emprunt
            Me.Show()
            Me.WindowState = FormWindowState.Normal
            Me.Activate()
            Me.BringToFront()
            ' Setting TopMost then clearing it lifts the window above other applications without
            ' keeping it pinned there.
            Me.TopMost = True
            Me.TopMost = False
    
        Catch ex As Exception
            MessageBox.Show("Impossible de restaurer complètement la fenêtre. Une erreur est survenue: " & ex.Message, "Erreur de Restauration", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    '----------------------------------------------------------------------------------
    'Pour afficher la fenêtre des avancements
    Private Sub AppendLogMessage(message As String)
        InvokeIfRequired(New System.Action(Sub()
            richTextBoxOutput.AppendText(message & Environment.NewLine)
            ' Code pour faire défiler automatiquement vers le bas
            richTextBoxOutput.ScrollToCaret()
            Me.Update()
        End Sub))
    End Sub
    Private Sub UpdateInfoLabel(message As String)
        InvokeIfRequired(New System.Action(Sub()
            linkLabelNews.Text = message
            Me.Update()
        End Sub))
    End Sub


    Private Sub UpdateProgressBar(currentStep As Integer, totalSteps As Integer)
    
        InvokeIfRequired(New System.Action(Sub()
            ' Maximum is set before Value so that Value is checked against the new range. A Value
            ' outside Minimum..Maximum throws ArgumentOutOfRangeException.
            ProgressBarCalcul.Maximum = totalSteps
            ProgressBarCalcul.Value = currentStep
            Me.Update()
        End Sub))
    End Sub

    ''' <summary>
    ''' This is set at step 1 and never cleared; until then no estimate is displayed.
    ''' </summary>
    Private _displayTimeRemaining as Boolean = False

    '----------------------------------------------------------------------------------
    'Pour les événements inter-source (DLL - EXE)
Public Sub OnEventMessageReceived(ByVal sender As Object, ByVal Chaine As String )

        ' This is raised by the Facade on the background task thread, so it goes through
        ' AppendLogMessage's marshalling.
        AppendLogMessage(Chaine)
        
End Sub

''' <summary>
''' This is raised from the background task for each simulation step. All label work is marshalled
''' to the UI thread below.
''' </summary>
Public Sub OnEventTimerReceived(ByVal sender As Object, ByVal ATSimul As Integer, ByVal aDureeSimul As Integer) 

        UpdateProgressBar(ATSimul , aDureeSimul)
        InvokeIfRequired(New System.Action(Sub()
            'Quand ATSimul = 1 on initialise la barre de progression : l'interface graphique est bloquée jusqu'a la fin des simulations
            If ATSimul = 1 Then
                ' Step 1 is the only point that resets the start time. The estimate assumes the
                ' steps are evenly paced from here.
                _calculationStartTime = Now ' Enregistrer l'heure actuelle au début du calcul
                _displayTimeRemaining = True
                _lastUpdateTime = _calculationStartTime
            End If

            ' Vérifier si une demi-seconde s'est écoulée depuis la dernière mise à jour
            If (Now.Subtract(_lastUpdateTime).TotalMilliseconds > 500) Then
                'Ici on pourrait mettre un reste à faire en temps
                If ATSimul > 1 And ATSimul < aDureeSimul - 1 And _displayTimeRemaining Then
                    ' This branch only runs when ATSimul is above 1, so the division below never
                    ' divides by zero. Outside that range the label is cleared and _lastUpdateTime
                    ' is not moved, so it is cleared again on every later event.
                    Dim timeElapsed As TimeSpan = Now.Subtract(_calculationStartTime) ' Temps écoulé depuis le démarrage du calcul

                    ' Calculer le temps restant estimé
                    Dim timeRemaining As Double = timeElapsed.TotalMilliseconds
                    ' Remaining time is projected as elapsed / step × total − elapsed, plus one
                    ' second. For example, 20000 ms elapsed at step 100 of 500 gives 20000 / 100 ×
                    ' 500 − 20000 + 1000 = 81000 ms, which displays as "1 mn 21 s".
                    timeRemaining = timeRemaining / ATSimul * aDureeSimul - timeRemaining + 1000

                    Dim secondsRemaining As Integer = Math.Floor(timeRemaining / 1000)

                    Dim heures As Integer = secondsRemaining \ 3600
                    Dim minutes As Integer = (secondsRemaining Mod 3600) \ 60
                    Dim secondes As Integer = secondsRemaining Mod 60

                    Dim valeurFormatée As String = ""

                    If heures > 0 Then
                        valeurFormatée &= String.Format("{0} h ", heures)
                    End If

                    If minutes > 0 Then
                        valeurFormatée &= String.Format("{0} mn ", minutes)
                    End If

                    ' Zero seconds are left out when hours or minutes are shown. When everything
                    ' is zero, "0 s" is still written so the label is never just the prefix.
                    If secondes > 0 OrElse String.IsNullOrEmpty(valeurFormatée) Then
                        valeurFormatée &= String.Format("{0} s ", secondes)
                    End If
            
                    linkLabelNews.Text = "Temps restant : " & valeurFormatée.Trim()
                    _lastUpdateTime = Now ' Mettre à jour le temps de la dernière mise à jour
                Else
                    ' Sauf dans les cas particuliers : on efface le contenu
                    linkLabelNews.Text = ""
                End If
            End If
        End Sub))
        
End Sub


    '----------------------------------------------------------------------------------
    'Segmentations pour permettre les exécutions asynchrones
    Private Function ExecuteCalculationCoreAsync() as Task
  
        ' Effectuer le travail lourd sur un thread d'arriÃ¨re-plan
        Return Task.Run(Sub()
            ' Starts as a failure. Only the final line of the Try sets 0, so any exception in the
            ' steps leaves 1.
            Environment.ExitCode = 1
            Dim Facade As New RT_Facade("Extensions")
            ' Ã€ mettre en fonction du projet
            Facade.OutputPath = _projectFilename & "\"
            Facade.Is_AutoWriting_XMLFile = true

            '' Dans le cas d'une exécution native, il faut remplacer les variables de FORMMAIN par des variables temporaire _projectFilename
            AddHandler Facade.ReceiveStatusMessage, AddressOf OnEventMessageReceived
            AddHandler Facade.ReceiveTimeStep, AddressOf OnEventTimerReceived

            Try
                UpdateInfoLabel("Création du projet")
                _rtDataProject = New RT_Data_Projet()
                UpdateInfoLabel("Chargement du projet")
                AppendLogMessage("Chargement du fichier XML du projet...")
                _rtDataProject.Load_From_XMLFile(_projectFilename & "\Entree.xml")
                
                ' Modifications utilisateurs
                Select Case _calculationMode
                    ' There is no Case Else, so other values keep the mode read from Entree.xml.
                    ' Without a second argument the field is 0, so Th_B is forced.
                    case 0 
                        _rtDataProject.Simu.Mode = RT_Mode_de_calcul.Th_B
                    case 1 
                        _rtDataProject.Simu.Mode = RT_Mode_de_calcul.Th_D
                    case 2 
                        _rtDataProject.Simu.Mode = RT_Mode_de_calcul.Th_D_et_C
                    case 3
                        _rtDataProject.Simu.Mode = RT_Mode_de_calcul.Th_DBC
                End Select
                
                ' Same rule: without a third argument the value is 0, so sensitivity is forced to
                ' Sans_Etude_Sensibilite.
                Select Case _sensitivityMode
                    case 0 
                        _rtDataProject.Simu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite
                    case 1 
                        _rtDataProject.Simu.Option_Sensibilite = E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux
                    case 2 
                        _rtDataProject.Simu.Option_Sensibilite = E_Option_Sensibilite.Etude_Sensibilite_Bbio
                    case 3
                        _rtDataProject.Simu.Option_Sensibilite = E_Option_Sensibilite.Etude_Sensibilite_Complete
                End Select
                
                ' With /S the input is only rewritten as EntreeM.xml and no calculation runs. The
                ' exit code is still 0.
                If _saveOptionEnabled Then
                    UpdateInfoLabel("Sauvegarde du fichier d'entrée (version moteur)")
                    AppendLogMessage("Sauvegarde du fichier d'entrée (version moteur)...")
                    _rtDataProject.Write_XMLFile_From_Path(_projectFilename & "\EntreeM.xml")
                Else
                    Dim lcModeReCalc as String
                    lcModeReCalc = _rtDataProject.Simu.Mode.ToString()
                    
                    UpdateInfoLabel("Lancement du calcul RE2020")
                    AppendLogMessage(String.Format("-> Lancement du calcul RE2020, mode {0}", lcModeReCalc.Replace("_", "-")))
                    AppendLogMessage(String.Format("Version du moteur : {0}", Facade.VersionRE2020))

                    ' File.Delete does not throw for a missing file. Removing both outputs first
                    ' means a failed run leaves no earlier results behind.
                    File.Delete(_projectFilename & "\Sortie_ThBCE.xml")
                    File.Delete(_projectFilename & "\Sortie.xml")
                    
                    Dim TheDataSortieProjet As RT_Data_Sortie_Projet
                    TheDataSortieProjet = Facade.Run_From_Project(_rtDataProject)


                    AppendLogMessage("Écriture du fichier de résultat...")

                    ' Message de réussite affichée dans le log
                    ' Cas du Type B
                    If _rtDataProject.Simu.Mode = RT_Mode_de_calcul.Th_B Then
                        ' Only Th_B and Th_DBC log a result line. Th_D and Th_D_et_C finish
                        ' without one.
                        for each lccdata As RT_Data_Sortie_Batiment_B in TheDataSortieProjet.Data_Sortie_Batiment_B_Collection
                            AppendLogMessage(String.Format("Résultat ({0}) : {1:0.00} Points", lcModeReCalc.Replace("_", "-"), lccdata.O_Bbio_pts_annuel))
                        next
                    ' Autres cas
                    Else If _rtDataProject.Simu.Mode = RT_Mode_de_calcul.Th_DBC Then
                        for each lccdata As RT_Data_Sortie_Batiment_C in TheDataSortieProjet.Data_Sortie_Batiment_C_Collection
                            AppendLogMessage(String.Format("Résultat ({0}) : {1:0.00} kWh/m2/An", lcModeReCalc.Replace("_", "-"), lccdata.O_Cep_annuel))
                        next
                    End If
                    
                    UpdateInfoLabel("Fin du calcul")
                End If

                Environment.ExitCode = 0
                
            Catch ex As Exception
                AppendLogMessage(ex.Message)
                
            Finally
                ' The handlers are detached in every case, so the Facade stops calling into this
                ' form once the task ends.
                RemoveHandler Facade.ReceiveStatusMessage, AddressOf OnEventMessageReceived
                RemoveHandler Facade.ReceiveTimeStep, AddressOf OnEventTimerReceived
                ' RichTextBox must be touched on the UI thread. This runs in Finally, so the log
                ' is written even after a failure. SaveFile with a path writes RTF, whatever the
                ' extension.
                InvokeIfRequired(New System.Action(
                Sub ()
                    richTextBoxOutput.SaveFile(_projectFilename & "\logrt.txt")
                End Sub))
            End Try
        End Sub)
        
End Function
    Private _rtDataProject As RT_Data_Projet
    Private _calculationMode As Integer
    Private _sensitivityMode As Integer
    Private _projectFilename As String
    Private _saveOptionEnabled As Boolean
    Private _calculationStartTime As Date     ' Pour marquer le moment où le calcul démarre
    Private _lastUpdateTime As Date         ' Pour marquer la dernière affichage du temps restant
    Private _projectHashCode As String
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Configurer la gestion des exceptions non gérées pour éviter le déclenchement du débogueur en mode release
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException
    End Sub

    ' Une exception non gérée est écrite dans le journal et le programme se termine en erreur (code 2).
    Private Sub CurrentDomain_UnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
        AppendLogMessage(e.ExceptionObject.ToString())
        Environment.ExitCode = 2
    End Sub

    Private Async Sub RunCalculationEventHandler(sender As Object, e As EventArgs)
    
        UseWaitCursor = True
        
        Try
            ' The window stays minimized during the run and is restored only on failure.
            WindowState = FormWindowState.Minimized


            ' Exécuter le travail asynchrone en utilisant await
            Await ExecuteCalculationCoreAsync()

            ' Mettre à jour l'interface graphique après l'exécution asynchrone
            If Environment.ExitCode = 0 Then
                Close()
            Else
                ' On bloque le logiciel jusqu'a une action de la part de l'IHM : ici une fermeture simple
                ForceRestoreWindow()
                ' The message box is modal, so the error label and log line appear only after it
                ' is dismissed.
                MessageBox.Show("Le calcul s'est terminé avec un code de sortie non nul. Veuillez consulter le fichier journal pour plus de détails.", "Avertissement", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                InvokeIfRequired(New System.Action(Sub()
                    If LabelErreur IsNot Nothing Then
                        LabelErreur.Visible = True
                    End If
                    AppendLogMessage("Le calcul s'est terminé avec un problème ou un fichier de sortie manquant.")
                End Sub))
            End If
    
        Catch ex As Exception
            ' Gérez l'exception ici
            ForceRestoreWindow()
            InvokeIfRequired(New System.Action(Sub()
                If LabelErreur IsNot Nothing Then
                    LabelErreur.Visible = True
                End If
                AppendLogMessage(ex.Message)
                AppendLogMessage("Erreur dans le moteur de calcul.")
            End Sub))
            Environment.ExitCode = 1   ' A tout hasard

        Finally
            UseWaitCursor = False
        End Try
    End Sub


    '----------------------------------------------------------------------------------
    Private Async Sub FormMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' S'assurer que ExitCode vaut 0 tant qu'aucune erreur n'a été levée
        Environment.ExitCode = 0
        
        ' Vérifier si au moins un argument a été passé en ligne de commande
        If My.Application.CommandLineArgs.Count > 0 Then
            ' Utiliser l'argument de la ligne de commande
            _projectFilename = My.Application.CommandLineArgs(0)
            If My.Application.CommandLineArgs.Count > 1 Then
                ' These arguments must be integers. CInt throws on other text, and this code runs
                ' before the Try in RunCalculationEventHandler.
                _calculationMode = CInt(My.Application.CommandLineArgs(1))
            End If
            If My.Application.CommandLineArgs.Count > 2 Then
                _sensitivityMode = CInt(My.Application.CommandLineArgs(2))
            End If
            If My.Application.CommandLineArgs.Count > 3 Then
                ' Case-insensitive. Any value other than /S leaves saving disabled.
                _saveOptionEnabled = My.Application.CommandLineArgs(3).ToUpper = "/S"
            End If
        End If
        InvokeIfRequired(New System.Action(Sub()
            If LabelPath IsNot Nothing Then
                LabelPath.Text = _projectFilename
            End If
        End Sub))


        ' Attendre un peu pour laisser le temps au formulaire de se charger
        Await Task.Yield()
        ' Continuer avec le reste du code du Form_Shown
        RunCalculationEventHandler(Me, System.EventArgs.Empty)
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Any non-zero code becomes 2 here, including the 1 set by the calculation. A process
        ' closed through this form therefore exits with 0 or 2.
        If Environment.ExitCode <> 0 Then

            ' Prendre en compte le cas ou on a une erreur formelle du programmeur
            ' La valeur 2 correspond à une erreur bloquante ou dangereuse non prévue avec un message explicite
            Environment.ExitCode = 2
        
        End If

        ' Environment.Exit ends the process from inside FormClosing. Close() on success therefore
        ' terminates the application immediately.
        Environment.Exit(Environment.ExitCode)
        
    End Sub

    Private Sub FormMain_Load_1(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub linkLabelNews_Click(sender As Object, e As EventArgs) Handles linkLabelNews.Click

    End Sub

    Private Sub buttonChoixXML_Click(sender As Object, e As EventArgs) Handles ButtonChoixXML.Click

    End Sub

    ' Déclarer les constantes de l'API SW_SHOWNORMAL SW_SHOWMINIMIZED SW_SHOWMAXIMIZED
    Private Const SW_SHOWNORMAL As Integer = 1
    Private Const SW_SHOWMINIMIZED As Integer = 2
    Private Const SW_SHOWMAXIMIZED As Integer = 3

    ' Accès à l'API Windows pour afficher la position de la fenêtre.
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function GetWindowPlacement(hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Boolean
    End Function

    ' Accès à l'API Windows pour changer la position de la fenêtre
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function SetWindowPlacement(hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Boolean
    End Function

    ' Structure utilisÃ©e par l'API Windows pour dÃ©finir la position de la fenÃªtre.
    <StructLayout(LayoutKind.Sequential)>
    Private Structure WINDOWPLACEMENT
        ''' <summary>
        ''' Field order and Integer sizes follow the Win32 WINDOWPLACEMENT layout. Reordering or
        ''' retyping the fields breaks the marshalling.
        ''' </summary>
        Public length As Integer
        Public flags As Integer
        Public showCmd As Integer
        Public ptMinPosition As POINT2
        Public ptMaxPosition As POINT2
        Public rcNormalPosition As RECT
    End Structure

    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    Private Structure POINT2
        Public X As Integer
        Public Y As Integer
    End Structure

End Class
