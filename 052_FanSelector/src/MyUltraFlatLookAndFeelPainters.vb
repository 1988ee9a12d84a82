''' <summary>
''' The UltraFlat painters frmProducts puts in place of the library's own (slot 1 of its painter table).
''' </summary>
Public Class MyUltraFlatLookAndFeelPainters
    Inherits DevExpress.LookAndFeel.BaseLookAndFeelPainters

    Public Sub New(ByVal owner As DevExpress.LookAndFeel.UserLookAndFeel)
        MyBase.New(owner)
    End Sub
End Class
