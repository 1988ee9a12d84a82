'------------------------------------------------------------------------------
' VALRIVIA's own resources (My.Resources), written where the project's Resources.resx was missing.
' The images are blank placeholders, embedded from Resources\*.png.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        ''' <summary>Reads the embedded image VALRIVIA.Resources.&lt;name&gt;.png.</summary>
        Private Function GetImage(name As String) As Global.System.Drawing.Bitmap
            Using stream As Global.System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("VALRIVIA.Resources." & name & ".png")
                Return New Global.System.Drawing.Bitmap(Global.System.Drawing.Image.FromStream(stream))
            End Using
        End Function

        Friend ReadOnly Property ajax_loader() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("ajax_loader")
            End Get
        End Property

        Friend ReadOnly Property globe_48() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("globe_48")
            End Get
        End Property

        Friend ReadOnly Property notification_error() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("notification_error")
            End Get
        End Property

        Friend ReadOnly Property paper_pencil_48() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("paper_pencil_48")
            End Get
        End Property

        Friend ReadOnly Property pencil_48() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("pencil_48")
            End Get
        End Property

        Friend ReadOnly Property security_lock() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("security_lock")
            End Get
        End Property

        Friend ReadOnly Property security_unlock() As Global.System.Drawing.Bitmap
            Get
                Return GetImage("security_unlock")
            End Get
        End Property
    End Module
End Namespace
