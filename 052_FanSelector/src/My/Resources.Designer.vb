'------------------------------------------------------------------------------
' FanSelector's own resources (My.Resources), written where the project's Resources.resx was missing:
' the images are blank placeholders (Resources\*.png, embedded).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module Resources

        Private ReadOnly Cache As New Global.System.Collections.Generic.Dictionary(Of String, Global.System.Drawing.Bitmap)

        Private Function GetImage(ByVal name As String) As Global.System.Drawing.Bitmap
            SyncLock Cache
                Dim image As Global.System.Drawing.Bitmap = Nothing
                If Not Cache.TryGetValue(name, image) Then
                    Using stream = GetType(Resources).Assembly.GetManifestResourceStream("FanSelector.Resources." & name & ".png")
                        image = New Global.System.Drawing.Bitmap(stream)
                    End Using
                    Cache(name) = image
                End If
                Return image
            End SyncLock
        End Function

        Friend ReadOnly Property add() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("add")
            End Get
        End Property

        Friend ReadOnly Property application_view_list() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("application_view_list")
            End Get
        End Property

        Friend ReadOnly Property arrow_180_small() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("arrow_180_small")
            End Get
        End Property

        Friend ReadOnly Property article() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("article")
            End Get
        End Property

        Friend ReadOnly Property cancel() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("cancel")
            End Get
        End Property

        Friend ReadOnly Property chart_curve() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("chart_curve")
            End Get
        End Property

        Friend ReadOnly Property clipboard() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("clipboard")
            End Get
        End Property

        Friend ReadOnly Property disk() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("disk")
            End Get
        End Property

        Friend ReadOnly Property document_pdf() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("document_pdf")
            End Get
        End Property

        Friend ReadOnly Property eltedor_en_blk() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("eltedor_en_blk")
            End Get
        End Property

        Friend ReadOnly Property eltedor_fr() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("eltedor_fr")
            End Get
        End Property

        Friend ReadOnly Property eltedor_fr_blk() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("eltedor_fr_blk")
            End Get
        End Property

        Friend ReadOnly Property eltedorportugal_pt() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("eltedorportugal_pt")
            End Get
        End Property

        Friend ReadOnly Property eltedorportugal_pt_blk() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("eltedorportugal_pt_blk")
            End Get
        End Property

        Friend ReadOnly Property english() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("english")
            End Get
        End Property

        Friend ReadOnly Property france() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("france")
            End Get
        End Property

        Friend ReadOnly Property magnifier() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("magnifier")
            End Get
        End Property

        Friend ReadOnly Property magnifier_left() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("magnifier_left")
            End Get
        End Property

        Friend ReadOnly Property next2() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("next2")
            End Get
        End Property

        Friend ReadOnly Property noimage() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("noimage")
            End Get
        End Property

        Friend ReadOnly Property pencil() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("pencil")
            End Get
        End Property

        Friend ReadOnly Property printer() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("printer")
            End Get
        End Property

        Friend ReadOnly Property splash_gen() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("splash_gen")
            End Get
        End Property
    End Module
End Namespace
