' Implements a picture-based button that swaps between normal, hover and pressed images and paints
' a caption and a second description string over them. Mouse overrides and a keyboard message
' filter share the hover, down and holdingSpace flags, and every image change goes through those
' flags so the shown picture matches the current state. The image, font, indent and description
' setters call CalculateHeight, which can grow the control to fit the wrapped description or the
' current image. Clicks come from the base control for the mouse, and from PerformClick for Enter,
' a released Space and a form's default-button handling.
Imports System.ComponentModel

Public Class HoverButton
    Inherits PictureBox
    Implements IButtonControl

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    ''' <summary>
    ''' hover is set by any mouse movement over the control and cleared on leave; down is set
    ''' between a press and its release; the normal image shows only when both are False.
    ''' </summary>
    Private hover As Boolean = False
    Private down As Boolean = False
    Private isDefault As Boolean = False
    ''' <summary>
    ''' Set only by a Space key-down, so a later Space release clicks only if the press started
    ''' while this control had the keyboard.
    ''' </summary>
    Private holdingSpace As Boolean = False

    <DebuggerNonUserCode()> _
    Public Sub New(ByVal container As IContainer)
        ' MyClass.New runs this class's own drabetecerless constructor even if a subclass
        ' overrides members. Adding to the container disposes the button with the form's
        ' components.
        MyClass.New()

        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ' Need to implement this IButtonControl.DialogResult
    Private m_DialogResult As DialogResult
    ''' <summary>
    ''' The value is only stored here, for the owning form to read.
    ''' </summary>
    Property DialogResult() As DialogResult Implements IButtonControl.DialogResult
        Get
            Return m_DialogResult
        End Get
        Set(ByVal value As DialogResult)
            m_DialogResult = value
        End Set
    End Property

    ' Need to implement this IButtonControl.NotifyDefault
    Public Sub NotifyDefault(ByVal value As Boolean) Implements IButtonControl.NotifyDefault
        ' A form calls this when it makes or unmakes this control its default button; the flag is
        ' kept in isDefault.
        isDefault = value
    End Sub

    ' Need to implement this IButtonControl.PerformClick
    Public Sub PerformClick() Implements IButtonControl.PerformClick
        ' Raises Click directly, without any mouse events, so form default-button handling and the
        ' keyboard path produce the same Click event as the mouse.
        OnClick(EventArgs.Empty)
    End Sub

#Region " Custom Properties "

#Region " HoverImage "

    Private m_HoverImage As Image

    <Category("Appearance")> _
    <Description("Image to show when the button is hovered over.")> _
    Public Property HoverImage() As Image
        Get
            Return m_HoverImage
        End Get
        Set(ByVal value As Image)
            m_HoverImage = value

            ' The new picture is shown at once only if the control is in the matching state;
            ' otherwise it appears on the next state change.
            If hover Then Me.Image = value

            CalculateHeight()
        End Set
    End Property

#End Region

#Region " DownImage "

    Private m_DownImage As Image
    <Category("Appearance")> _
    <Description("Image to show when the button is depressed.")> _
        Public Property DownImage() As Image
        Get
            Return m_DownImage
        End Get
        Set(ByVal value As Image)
            m_DownImage = value

            If down Then Me.Image = value

            CalculateHeight()
        End Set
    End Property

#End Region

#Region " NormalImage "

    Private m_NormalImage As Image

    <Category("Appearance")> _
    <Description("Image to show when the button is not in any other state.")> _
    Public Property NormalImage() As Image
        Get
            Return m_NormalImage
        End Get
        Set(ByVal value As Image)
            m_NormalImage = value

            ' Normal is the fallback for both other states, so it is shown whenever neither flag
            ' is set.
            If Not hover AndAlso Not down Then Me.Image = value

            CalculateHeight()
        End Set
    End Property

#End Region

#Region " TextLeftIndent "

    Private m_TextLeftIndent As Integer
    <Category("Appearance")> _
    <Description("Text indentation")> _
        Public Property TextLeftIndent() As Integer
        Get
            Return m_TextLeftIndent
        End Get
        Set(ByVal value As Integer)
            m_TextLeftIndent = value

            CalculateHeight()
        End Set
    End Property

#End Region

#Region " Minimum Height "

    Private m_MinimumHeight As Integer

    <Category("Appearance")> _
    <Description("Minimum Height")> _
    Public Property MinimumHeight() As Integer
        Get
            Return m_MinimumHeight
        End Get
        Set(ByVal value As Integer)
            m_MinimumHeight = value

            CalculateHeight()
        End Set
    End Property

#End Region

#Region " AutoHeight "

    Private m_AutoHeight As Boolean

    <Category("Appearance")> _
    <Description("Auto Height")> _
    Public Property AutoHeight() As Boolean
        Get
            Return m_AutoHeight
        End Get
        Set(ByVal value As Boolean)
            m_AutoHeight = value

            CalculateHeight()
        End Set
    End Property

#End Region

#Region " TextAlignment "

    Private m_TextAlignment As ContentAlignment = ContentAlignment.TopLeft

    ''' <summary>
    ''' Setting this and the next two properties does not repaint or resize; the new values take
    ''' effect at the next paint.
    ''' </summary>
    Property TextAlignment() As ContentAlignment
        Get
            Return m_TextAlignment
        End Get
        Set(ByVal value As ContentAlignment)
            m_TextAlignment = value
        End Set
    End Property

#End Region

#Region " TextPadding "

    Private m_TextPadding As New Padding(0, 0, 0, 0)

    Property TextPadding() As Padding
        Get
            Return m_TextPadding
        End Get
        Set(ByVal value As Padding)
            m_TextPadding = value
        End Set
    End Property

#End Region

#Region " TextColor "

    Private m_TextColor As Color = Color.Black

    Property TextColor() As Color
        Get
            Return m_TextColor
        End Get
        Set(ByVal value As Color)
            m_TextColor = value
        End Set
    End Property

#End Region

#Region " Desc "

    Private m_Description As String = ""

    Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            m_Description = value

            CalculateHeight()
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Measures Description, not Text, wrapped to the current width with unlimited height, then
    ''' takes the larger of that height, the displayed image's height and MinimumHeight. Example:
    ''' text needs 18 px, image is 32 px, MinimumHeight is 40, so Height becomes 40; with
    ''' MinimumHeight 20 it becomes 32. With AutoHeight off, the control only grows up to
    ''' MinimumHeight and is never shrunk.
    ''' </summary>
    Private Sub CalculateHeight()
        If m_AutoHeight Then
            Dim Size As Size = New Size(Me.Width, Integer.MaxValue)
            Size = TextRenderer.MeasureText(Me.Description, Me.Font, Size, TextFormatFlags.WordBreak)

            ' MyBase.Image is whatever is on screen now, so the result can differ depending on
            ' whether the normal, hover or pressed picture is showing.
            If MyBase.Image IsNot Nothing Then
                If Size.Height < MyBase.Image.Height Then
                    Size.Height = MyBase.Image.Height
                End If
            End If

            Me.Height = If(Size.Height > m_MinimumHeight, Size.Height, m_MinimumHeight)
        Else
            If Me.Height < m_MinimumHeight Then
                Me.Height = m_MinimumHeight
            End If
        End If
    End Sub

#End Region

#Region " Make the PictureBox hide some base class properties by overriding them and tinkering with them "

    ''' <summary>
    ''' PictureBox hides Text and Font from the designer; these overrides make them visible and
    ''' saved in designer code again.
    ''' </summary>
    <Browsable(True), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    Category("Appearance"), _
    Description("The text associated with the control.")> _
    Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    <Browsable(True), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    Category("Appearance"), _
    Description("The font used to display text in the control.")> _
    Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value

            ' Description is measured with this font, so a font change can change the automatic
            ' height.
            Me.CalculateHeight()
        End Set
    End Property

    <Description("Controls how the HoverButton will handle image placement and control sizing.")> _
    Shadows Property SizeMode() As PictureBoxSizeMode
        Get
            Return MyBase.SizeMode
        End Get
        Set(ByVal value As PictureBoxSizeMode)
            MyBase.SizeMode = value
        End Set
    End Property

    <Description("Controls what type of border the HoverButton should have.")> _
    Shadows Property BorderStyle() As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            MyBase.BorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer because the state properties drive the displayed picture; anything
    ''' assigned here is replaced on the next mouse or key event.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Shadows Property Image() As Image
        Get
            Return MyBase.Image
        End Get
        Set(ByVal value As Image)
            MyBase.Image = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Shadows Property BackgroundImageLayout() As ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(ByVal value As ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Shadows Property BackgroundImage() As Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Shadows Property ImageLocation() As String
        Get
            Return MyBase.ImageLocation
        End Get
        Set(ByVal value As String)
            MyBase.ImageLocation = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Shadows Property ErrorImage() As Image
        Get
            Return MyBase.ErrorImage
        End Get
        Set(ByVal value As Image)
            MyBase.ErrorImage = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Shadows Property InitialImage() As Image
        Get
            Return MyBase.InitialImage
        End Get
        Set(ByVal value As Image)
            MyBase.InitialImage = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Shadows Property WaitOnLoad() As Boolean
        Get
            Return MyBase.WaitOnLoad
        End Get
        Set(ByVal value As Boolean)
            MyBase.WaitOnLoad = value
        End Set
    End Property

#End Region

#Region " Button Change Code "

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        hover = True

        If down Then
            ' While the button is pressed, dragging within the control keeps the pressed image.
            ' The identity check avoids reassigning the same image on every move, which would make
            ' the base control redraw it.
            If (Me.m_DownImage IsNot Nothing) AndAlso (Me.Image IsNot Me.m_DownImage) Then
                Me.Image = Me.m_DownImage
            End If
        Else
            If Me.m_HoverImage IsNot Nothing Then
                Me.Image = Me.m_HoverImage
            Else
                Me.Image = Me.m_NormalImage
            End If
        End If

        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        hover = False

        Me.Image = Me.m_NormalImage

        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Focus()

        ' Clears any earlier pressed state and restores the hover or normal image before pressing
        ' again. This also raises the base MouseUp event with Nothing as its arguments, so MouseUp
        ' handlers must accept Nothing.
        Me.OnMouseUp(Nothing)

        down = True

        If Me.m_DownImage IsNot Nothing Then
            Me.Image = Me.m_DownImage
        End If

        ' On the keyboard path e is Nothing, and it is passed on to MouseDown handlers unchanged.
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        down = False

        If hover Then
            If Me.m_HoverImage IsNot Nothing Then
                Me.Image = Me.m_HoverImage
            Else
                Me.Image = Me.m_NormalImage
            End If
        Else
            Me.Image = Me.m_NormalImage
        End If

        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Handles key messages before normal dispatch. The WParam of these messages is the virtual-key
    ''' code: 32 is Space, 13 Enter, 27 Escape and 9 Tab. Returning True marks the message as
    ''' handled, so every key-down and key-up that reaches this method is consumed here, including
    ''' keys it does not act on.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
        If msg.Msg = WM_KEYUP Then
            ' Releasing Space after a Space press restores the image and then clicks, mirroring a
            ' mouse press followed by a release.
            If holdingSpace AndAlso msg.WParam.ToInt32 = 32 Then
                Me.OnMouseUp(Nothing)
                Me.PerformClick()
            ElseIf holdingSpace AndAlso (msg.WParam.ToInt32 = 27 OrElse msg.WParam.ToInt32 = 9) Then
                holdingSpace = False
                Me.OnMouseUp(Nothing)
            End If

            Return True
        ElseIf msg.Msg = WM_KEYDOWN Then
            If msg.WParam.ToInt32 = 32 Then
                holdingSpace = True
                ' Shows the pressed image through the mouse-down path, which also takes focus.
                Me.OnMouseDown(Nothing)
            ElseIf msg.WParam.ToInt32 = 13 Then
                Me.PerformClick()
            End If

            Return True
        End If

        Return MyBase.PreProcessMessage(msg)
    End Function

    ''' <summary>
    ''' Losing focus while Space is held cancels the pending keyboard press, so the button cannot
    ''' stay drawn as pressed.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        holdingSpace = False
        OnMouseUp(Nothing)
        MyBase.OnLostFocus(e)
    End Sub

#End Region

#Region " Draw Text "

    ''' <summary>
    ''' Maps each of the nine ContentAlignment values to a horizontal Alignment and a vertical
    ''' LineAlignment; Left, Top, Right and Bottom become Near or Far. A value outside the nine
    ''' keeps StringFormat's defaults. The caller owns the returned object and must dispose it.
    ''' </summary>
    Private Function GetStringFormatFromContentAllignment(ByVal ca As ContentAlignment) As StringFormat
        Dim sf As New StringFormat

        Select Case ca
            Case ContentAlignment.TopCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Near

            Case ContentAlignment.MiddleCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Center

            Case ContentAlignment.BottomCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far
        End Select

        Return sf
    End Function

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        ' Call the OnPaint method of the base class. 
        MyBase.OnPaint(pe)

        ' With no Text the method returns here, and the description is not drawn either.
        If String.IsNullOrEmpty(Me.Text) Then Exit Sub
        If pe Is Nothing Then Exit Sub
        If Me.Font Is Nothing Then Exit Sub

        Dim ForeColor As New SolidBrush(Me.ForeColor)
        Dim txLenght As SizeF = pe.Graphics.MeasureString(MyBase.Text, Me.Font, Me.Width - m_TextLeftIndent - 10)
        Dim sf As StringFormat = GetStringFormatFromContentAllignment(Me.m_TextAlignment)
        ' The caption box is the image's size shrunk by TextPadding, placed at the control's
        ' top-left. Example: a 120 x 40 image with padding 5 left, 5 right, 2 top and 2 bottom
        ' gives a box at (5, 2) that is 110 x 36.
        Dim RectT As Rectangle = New Rectangle(Me.m_TextPadding.Left, Me.m_TextPadding.Top, Me.Image.Width - Me.m_TextPadding.Left - Me.m_TextPadding.Right, MyBase.Image.Height - Me.m_TextPadding.Top - Me.m_TextPadding.Bottom)

        Using textBrush As New SolidBrush(Me.m_TextColor)
            pe.Graphics.DrawString(MyBase.Text, MyBase.Font, textBrush, RectT, sf)
        End Using

        ' Description

        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.Character

        ' The description box runs from TextLeftIndent to 10 px short of the right edge over the
        ' full height. Example: with Width 200 and an indent of 40, the box starts at x = 40 and
        ' is 150 px wide.
        RectT = New Rectangle(Me.m_TextLeftIndent, 0, Me.Width - Me.m_TextLeftIndent - 10, Me.Height)
        Using descFont As New Font(MyBase.Font, FontStyle.Regular), descBrush As New SolidBrush(Color.Black)
            pe.Graphics.DrawString(Me.Description, descFont, descBrush, RectT, sf)
        End Using

        ForeColor.Dispose()
        sf.Dispose()

    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Refresh repaints at once rather than queuing an invalidation, so the new caption shows
        ' before the event handlers run.
        Me.Refresh()

        MyBase.OnTextChanged(e)
    End Sub

#End Region

End Class
