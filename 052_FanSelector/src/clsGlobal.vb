' Gathers shared application state and helpers. These cover company contact details chosen by the
' current user's fMode field, pricing defaults, conversions for file names and line breaks,
' hosting forms inside frmMain, and lookup lists loaded from an SQLite database. frmMain and its
' User must exist before the contact properties or SwitchForm are used, and GetLookUps must run
' before LookUps is read.
Imports DevExpress.XtraEditors
Imports Mono.Data.Sqlite
Imports Drabetec.Cheetah2

Public Class clsGlobal
    Public Shared SoftwareId As String = "eltedor"
    Public Shared Image As Image = Nothing

    ''' <summary>
    ''' AllowPricing and Currency get values in this class only through Reset. LookUps stays Nothing
    ''' until GetLookUps runs.
    ''' </summary>
    Public Shared AllowPricing As Boolean
    Public Shared Currency As String
    Public Shared LookUps As LookUps

    ''' <summary>
    ''' Declared without As, so these are Object fields holding the key strings that GetLookUps
    ''' gives each list.
    ''' </summary>
    Public Shared FORM_OF_RUNNING = "FormOfRunning"
    Public Shared INSTALLATION_TYPE = "InstallationType"
    Public Shared MOTOR_START_TYPE = "MotorStartType"
    Public Shared MOTOR_WINDING = "MotorWinding"
    Public Shared MOTOR_ENCLOSURE = "MotorEnclosure"
    Public Shared SMOKE_VENTING = "SmokeVenting"

    Public Shared ReadOnly Property CompanyName As String
        Get
            ' fMode is read with "FA" as its default and then upper-cased, so a missing field or
            ' any casing of "fa" gives the first text and every other value gives the second. The
            ' properties below use the same test, reading frmMain.User on each call.
            Return If(frmMain.User.GetUserField("fMode", "FA").ToString.ToUpper = "FA", "ElteDor", "ElteDor Portugal")
        End Get
    End Property

    Public Shared ReadOnly Property Address As String
        Get
            Return (If(frmMain.User.GetUserField("fMode", "FA").ToString.ToUpper = "FA", _
                       "1 Sample Street, 00000 Sampletown", _
                       "2 Example Avenue, 0000-000 Othertown"))
        End Get
    End Property

    Public Shared ReadOnly Property Telephone As String
        Get
            Return (If(frmMain.User.GetUserField("fMode", "FA").ToString.ToUpper = "FA", _
                       "+00 (0)0 00 00 00 01", _
                       "00000 00 0000001"))
        End Get
    End Property

    Public Shared ReadOnly Property Fax As String
        Get
            Return (If(frmMain.User.GetUserField("fMode", "FA").ToString.ToUpper = "FA", _
                       "+00 (0)0 00 00 00 02", _
                       "00000 00 0000002"))
        End Get
    End Property

    Public Shared ReadOnly Property Email As String
        Get
            Return (If(frmMain.User.GetUserField("fMode", "FA").ToString.ToUpper = "FA", _
                       "sales@fanvendor.example", _
                       "sales@fanvendor.example"))
        End Get
    End Property

    Public Shared ReadOnly Property Website As String
        Get
            Return (If(frmMain.User.GetUserField("fMode", "FA").ToString.ToUpper = "FA", _
                       "http://www.fanvendor.example", _
                       "http://www.fanvendor.example"))
        End Get
    End Property

    Public Shared ReadOnly Property Copyright As String
        Get
            Return (If(frmMain.User.GetUserField("fMode", "FA").ToString.ToUpper = "FA", _
                       "Copyright © ElteDor 2013.", _
                       "Copyright © ElteDor 2013."))
        End Get
    End Property

    ''' <summary>
    ''' Only the listed upper-case letters are replaced, and straight and curly apostrophes are
    ''' removed. Lower-case accents pass through: "ÉTÉ d'Ação" becomes "ETE dAção".
    ''' </summary>
    Public Shared Function CorrectFileName(ByVal fn As String) As String
        CorrectFileName = fn
        CorrectFileName = CorrectFileName.Replace("É", "E")
        CorrectFileName = CorrectFileName.Replace("Á", "A")
        CorrectFileName = CorrectFileName.Replace("Ã", "A")
        CorrectFileName = CorrectFileName.Replace("Ç", "C")
        CorrectFileName = CorrectFileName.Replace("'", "")
        CorrectFileName = CorrectFileName.Replace("’", "")
    End Function

    ''' <summary>
    ''' Sets the only values AllowPricing and Currency get here; until it runs, Currency is Nothing.
    ''' </summary>
    Public Shared Sub Reset()
        AllowPricing = True
        Currency = "£"
    End Sub

    ''' <summary>
    ''' frmMain must be an MDI container, or the MdiParent assignment throws. The form then fills
    ''' the parent's client area without borders, above the other children.
    ''' </summary>
    Public Shared Sub SwitchForm(ByRef form As Form)
        form.MdiParent = frmMain
        form.Dock = DockStyle.Fill
        form.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        form.Show()
        form.BringToFront()
    End Sub

    ''' <summary>
    ''' The direction depends on content: if any "&lt;br /&gt;" is present, each becomes CRLF;
    ''' otherwise each CRLF becomes "&lt;br /&gt;". So "a&lt;br /&gt;b" turns into a CRLF b, and a
    ''' second call turns it back. Nothing input throws on Contains.
    ''' </summary>
    Public Shared Function ConvertLineBreaks(ByVal text As String) As String
        If text.Contains("<br />") Then
            Return text.Replace("<br />", vbCrLf)
        Else
            Return text.Replace(vbCrLf, "<br />")
        End If
    End Function

    Public Shared Sub GetLookUps()
        Dim oConn As New SqliteConnection(My.Settings.ElteDorConnectionString)
        ' Replaced before Open, so a failed open leaves an empty collection, not the old one.
        LookUps = New LookUps
        Try
            ' Every LookUp is built while this one connection is open. Finally closes it whether
            ' or not loading succeeds, and a rethrown error leaves only the lists added before the
            ' failure.
            oConn.Open()

            LookUps.Add(New LookUp(FORM_OF_RUNNING, oConn, "SELECT fFormOfRunningId, fFormOfRunning FROM tFormOfRunning WHERE COMPILE = True ORDER BY fOrder;"))
            LookUps.Add(New LookUp(INSTALLATION_TYPE, oConn, "SELECT fInstallationTypeId, fInstallationType FROM tInstallationType WHERE COMPILE = True;"))
            LookUps.Add(New LookUp(MOTOR_START_TYPE, oConn, "SELECT fRecId, fLanguageId FROM tMotorStartType WHERE COMPILE = True;"))
            LookUps.Add(New LookUp(MOTOR_WINDING, oConn, "SELECT fMotorWindingId, fLanguageId FROM tMotorWinding WHERE COMPILE = True ORDER BY fOrder;"))
            LookUps.Add(New LookUp(MOTOR_ENCLOSURE, oConn, "SELECT fMotorEnclosureId, fLanguageId FROM tMotorEnclosure WHERE COMPILE = True;"))
            LookUps.Add(New LookUp(SMOKE_VENTING, oConn, "SELECT fSmokespillId, fLanguageId FROM tSmokeSpill WHERE COMPILE = True;"))
        Catch ex As Exception
            Throw ex
        Finally
            oConn.Close()
        End Try
    End Sub
End Class
