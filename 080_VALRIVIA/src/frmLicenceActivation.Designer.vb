<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenceActivation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenceActivation))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.tmrPending = New System.Windows.Forms.Timer(Me.components)
        Me.tabTabs = New TabControl()
        Me.pageWelcome = New System.Windows.Forms.TabPage()
        Me.pbLogo = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pageWelcomeTitle = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblBtOnlineAct = New System.Windows.Forms.Label()
        Me.lblShOnlineAct = New System.Windows.Forms.Label()
        Me.btnOnline = New System.Windows.Forms.Button()
        Me.lblBtManualAct = New System.Windows.Forms.Label()
        Me.lblShManualAct = New System.Windows.Forms.Label()
        Me.btnManual = New System.Windows.Forms.Button()
        Me.pageManual = New System.Windows.Forms.TabPage()
        Me.pbLogo2 = New System.Windows.Forms.PictureBox()
        Me.pageManualBody = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.pageManualTitle = New System.Windows.Forms.Label()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.txtUniqueKey = New System.Windows.Forms.TextBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pageAgreement = New System.Windows.Forms.TabPage()
        Me.txtAgreement = New System.Windows.Forms.TextBox()
        Me.chkAgreement = New System.Windows.Forms.CheckBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.lblAgreementMessage = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.lblAgreementTitle = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.pageAdditionalInfo = New System.Windows.Forms.TabPage()
        Me.tblAdditionalInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.pageOnline = New System.Windows.Forms.TabPage()
        Me.pbLogo3 = New System.Windows.Forms.PictureBox()
        Me.lblEmlAst = New System.Windows.Forms.Label()
        Me.lblValEmai = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.pageOnlineBody = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.pageOnlineTitle = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pagePending = New System.Windows.Forms.TabPage()
        Me.pbLogo4 = New System.Windows.Forms.PictureBox()
        Me.pbLoader = New System.Windows.Forms.PictureBox()
        Me.btnCheckAct = New System.Windows.Forms.Button()
        Me.btnStopTmr = New System.Windows.Forms.Button()
        Me.lblActResult = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.pagePendingTitle = New System.Windows.Forms.Label()
        Me.pbStatus = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.tabTabs.SuspendLayout()
        Me.pageWelcome.SuspendLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageManual.SuspendLayout()
        CType(Me.pbLogo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageAgreement.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageAdditionalInfo.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageOnline.SuspendLayout()
        CType(Me.pbLogo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagePending.SuspendLayout()
        CType(Me.pbLogo4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLoader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Controls.Add(Me.btnNext)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 425)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(731, 50)
        Me.Panel1.TabIndex = 3
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(108, 11)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(91, 29)
        Me.btnBack.TabIndex = 2
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = True
        Me.btnBack.Visible = False
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(546, 11)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(173, 29)
        Me.btnNext.TabIndex = 24
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        Me.btnNext.Visible = False
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(11, 11)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(91, 29)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'tmrPending
        '
        Me.tmrPending.Interval = 1000
        '
        'tabTabs
        '
        Me.tabTabs.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabTabs.BackColor = System.Drawing.SystemColors.Window
        Me.tabTabs.Controls.Add(Me.pageWelcome)
        Me.tabTabs.Controls.Add(Me.pageManual)
        Me.tabTabs.Controls.Add(Me.pageAgreement)
        Me.tabTabs.Controls.Add(Me.pageAdditionalInfo)
        Me.tabTabs.Controls.Add(Me.pageOnline)
        Me.tabTabs.Controls.Add(Me.pagePending)
        Me.tabTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabTabs.Location = New System.Drawing.Point(0, 0)
        Me.tabTabs.Margin = New System.Windows.Forms.Padding(0)
        Me.tabTabs.Name = "tabTabs"
        Me.tabTabs.SelectedIndex = 0
        Me.tabTabs.Size = New System.Drawing.Size(731, 425)
        Me.tabTabs.TabIndex = 0
        '
        'pageWelcome
        '
        Me.pageWelcome.Controls.Add(Me.pbLogo)
        Me.pageWelcome.Controls.Add(Me.Panel3)
        Me.pageWelcome.Controls.Add(Me.pageWelcomeTitle)
        Me.pageWelcome.Controls.Add(Me.Panel2)
        Me.pageWelcome.Controls.Add(Me.lblBtOnlineAct)
        Me.pageWelcome.Controls.Add(Me.lblShOnlineAct)
        Me.pageWelcome.Controls.Add(Me.btnOnline)
        Me.pageWelcome.Controls.Add(Me.lblBtManualAct)
        Me.pageWelcome.Controls.Add(Me.lblShManualAct)
        Me.pageWelcome.Controls.Add(Me.btnManual)
        Me.pageWelcome.Location = New System.Drawing.Point(4, 28)
        Me.pageWelcome.Margin = New System.Windows.Forms.Padding(0)
        Me.pageWelcome.Name = "pageWelcome"
        Me.pageWelcome.Size = New System.Drawing.Size(723, 393)
        Me.pageWelcome.TabIndex = 0
        Me.pageWelcome.Text = "pageWelcome"
        Me.pageWelcome.UseVisualStyleBackColor = True
        '
        'pbLogo
        '
        Me.pbLogo.Location = New System.Drawing.Point(448, 303)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(272, 87)
        Me.pbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbLogo.TabIndex = 12
        Me.pbLogo.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Location = New System.Drawing.Point(14, 45)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(651, 1)
        Me.Panel3.TabIndex = 11
        '
        'pageWelcomeTitle
        '
        Me.pageWelcomeTitle.AutoSize = True
        Me.pageWelcomeTitle.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageWelcomeTitle.Location = New System.Drawing.Point(18, 8)
        Me.pageWelcomeTitle.Name = "pageWelcomeTitle"
        Me.pageWelcomeTitle.Size = New System.Drawing.Size(103, 30)
        Me.pageWelcomeTitle.TabIndex = 10
        Me.pageWelcomeTitle.Text = "Activation"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Location = New System.Drawing.Point(14, 174)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(651, 1)
        Me.Panel2.TabIndex = 9
        '
        'lblBtOnlineAct
        '
        Me.lblBtOnlineAct.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBtOnlineAct.Location = New System.Drawing.Point(155, 232)
        Me.lblBtOnlineAct.Name = "lblBtOnlineAct"
        Me.lblBtOnlineAct.Size = New System.Drawing.Size(510, 52)
        Me.lblBtOnlineAct.TabIndex = 8
        Me.lblBtOnlineAct.Text = resources.GetString("lblBtOnlineAct.Text")
        '
        'lblShOnlineAct
        '
        Me.lblShOnlineAct.AutoSize = True
        Me.lblShOnlineAct.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShOnlineAct.Location = New System.Drawing.Point(155, 206)
        Me.lblShOnlineAct.Name = "lblShOnlineAct"
        Me.lblShOnlineAct.Size = New System.Drawing.Size(116, 17)
        Me.lblShOnlineAct.TabIndex = 7
        Me.lblShOnlineAct.Text = "Online Activation"
        '
        'btnOnline
        '
        Me.btnOnline.Image = My.Resources.Resources.globe_48
        Me.btnOnline.Location = New System.Drawing.Point(37, 193)
        Me.btnOnline.Name = "btnOnline"
        Me.btnOnline.Size = New System.Drawing.Size(96, 91)
        Me.btnOnline.TabIndex = 6
        Me.btnOnline.UseVisualStyleBackColor = True
        '
        'lblBtManualAct
        '
        Me.lblBtManualAct.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBtManualAct.Location = New System.Drawing.Point(155, 103)
        Me.lblBtManualAct.Name = "lblBtManualAct"
        Me.lblBtManualAct.Size = New System.Drawing.Size(510, 52)
        Me.lblBtManualAct.TabIndex = 5
        Me.lblBtManualAct.Text = resources.GetString("lblBtManualAct.Text")
        '
        'lblShManualAct
        '
        Me.lblShManualAct.AutoSize = True
        Me.lblShManualAct.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShManualAct.Location = New System.Drawing.Point(155, 77)
        Me.lblShManualAct.Name = "lblShManualAct"
        Me.lblShManualAct.Size = New System.Drawing.Size(121, 17)
        Me.lblShManualAct.TabIndex = 3
        Me.lblShManualAct.Text = "Manual Activation"
        '
        'btnManual
        '
        Me.btnManual.Image = My.Resources.Resources.pencil_48
        Me.btnManual.Location = New System.Drawing.Point(37, 64)
        Me.btnManual.Name = "btnManual"
        Me.btnManual.Size = New System.Drawing.Size(96, 91)
        Me.btnManual.TabIndex = 0
        Me.btnManual.UseVisualStyleBackColor = True
        '
        'pageManual
        '
        Me.pageManual.Controls.Add(Me.pbLogo2)
        Me.pageManual.Controls.Add(Me.pageManualBody)
        Me.pageManual.Controls.Add(Me.Panel4)
        Me.pageManual.Controls.Add(Me.pageManualTitle)
        Me.pageManual.Controls.Add(Me.btnCopy)
        Me.pageManual.Controls.Add(Me.Panel7)
        Me.pageManual.Controls.Add(Me.txtUniqueKey)
        Me.pageManual.Controls.Add(Me.Panel6)
        Me.pageManual.Controls.Add(Me.lblKey)
        Me.pageManual.Controls.Add(Me.PictureBox2)
        Me.pageManual.Location = New System.Drawing.Point(4, 28)
        Me.pageManual.Name = "pageManual"
        Me.pageManual.Size = New System.Drawing.Size(723, 393)
        Me.pageManual.TabIndex = 1
        Me.pageManual.Text = "pageManual"
        Me.pageManual.UseVisualStyleBackColor = True
        '
        'pbLogo2
        '
        Me.pbLogo2.Location = New System.Drawing.Point(407, 303)
        Me.pbLogo2.Name = "pbLogo2"
        Me.pbLogo2.Size = New System.Drawing.Size(272, 87)
        Me.pbLogo2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbLogo2.TabIndex = 30
        Me.pbLogo2.TabStop = False
        '
        'pageManualBody
        '
        Me.pageManualBody.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageManualBody.Location = New System.Drawing.Point(82, 59)
        Me.pageManualBody.Name = "pageManualBody"
        Me.pageManualBody.Size = New System.Drawing.Size(581, 58)
        Me.pageManualBody.TabIndex = 29
        Me.pageManualBody.Text = resources.GetString("pageManualBody.Text")
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Location = New System.Drawing.Point(69, 40)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(587, 1)
        Me.Panel4.TabIndex = 28
        '
        'pageManualTitle
        '
        Me.pageManualTitle.AutoSize = True
        Me.pageManualTitle.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageManualTitle.Location = New System.Drawing.Point(70, 3)
        Me.pageManualTitle.Name = "pageManualTitle"
        Me.pageManualTitle.Size = New System.Drawing.Size(175, 30)
        Me.pageManualTitle.TabIndex = 27
        Me.pageManualTitle.Text = "Manual activation"
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(443, 156)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(163, 29)
        Me.btnCopy.TabIndex = 18
        Me.btnCopy.Text = "Copy to clipboard"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Control
        Me.Panel7.Location = New System.Drawing.Point(14, 214)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(651, 1)
        Me.Panel7.TabIndex = 15
        '
        'txtUniqueKey
        '
        Me.txtUniqueKey.BackColor = System.Drawing.SystemColors.Window
        Me.txtUniqueKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUniqueKey.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.txtUniqueKey.Location = New System.Drawing.Point(182, 151)
        Me.txtUniqueKey.Name = "txtUniqueKey"
        Me.txtUniqueKey.ReadOnly = True
        Me.txtUniqueKey.Size = New System.Drawing.Size(239, 26)
        Me.txtUniqueKey.TabIndex = 17
        Me.txtUniqueKey.Text = "34234-34324"
        Me.txtUniqueKey.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Control
        Me.Panel6.Location = New System.Drawing.Point(14, 126)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(651, 1)
        Me.Panel6.TabIndex = 14
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey.Location = New System.Drawing.Point(37, 158)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(127, 21)
        Me.lblKey.TabIndex = 16
        Me.lblKey.Text = "Your Unique Key"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox2.Image = My.Resources.Resources.pencil_48
        Me.PictureBox2.Location = New System.Drawing.Point(8, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox2.TabIndex = 26
        Me.PictureBox2.TabStop = False
        '
        'pageAgreement
        '
        Me.pageAgreement.Controls.Add(Me.txtAgreement)
        Me.pageAgreement.Controls.Add(Me.chkAgreement)
        Me.pageAgreement.Controls.Add(Me.PictureBox5)
        Me.pageAgreement.Controls.Add(Me.lblAgreementMessage)
        Me.pageAgreement.Controls.Add(Me.Panel12)
        Me.pageAgreement.Controls.Add(Me.lblAgreementTitle)
        Me.pageAgreement.Controls.Add(Me.PictureBox6)
        Me.pageAgreement.Location = New System.Drawing.Point(4, 28)
        Me.pageAgreement.Name = "pageAgreement"
        Me.pageAgreement.Padding = New System.Windows.Forms.Padding(3)
        Me.pageAgreement.Size = New System.Drawing.Size(723, 393)
        Me.pageAgreement.TabIndex = 5
        Me.pageAgreement.Text = "pageAgreement"
        Me.pageAgreement.UseVisualStyleBackColor = True
        '
        'txtAgreement
        '
        Me.txtAgreement.Location = New System.Drawing.Point(66, 91)
        Me.txtAgreement.Multiline = True
        Me.txtAgreement.Name = "txtAgreement"
        Me.txtAgreement.ReadOnly = True
        Me.txtAgreement.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAgreement.Size = New System.Drawing.Size(587, 180)
        Me.txtAgreement.TabIndex = 42
        '
        'chkAgreement
        '
        Me.chkAgreement.AutoSize = True
        Me.chkAgreement.Location = New System.Drawing.Point(66, 277)
        Me.chkAgreement.Name = "chkAgreement"
        Me.chkAgreement.Size = New System.Drawing.Size(59, 17)
        Me.chkAgreement.TabIndex = 41
        Me.chkAgreement.Text = "I agree"
        Me.chkAgreement.UseVisualStyleBackColor = True
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(445, 303)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(272, 87)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 40
        Me.PictureBox5.TabStop = False
        '
        'lblAgreementMessage
        '
        Me.lblAgreementMessage.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgreementMessage.Location = New System.Drawing.Point(63, 53)
        Me.lblAgreementMessage.Name = "lblAgreementMessage"
        Me.lblAgreementMessage.Size = New System.Drawing.Size(590, 35)
        Me.lblAgreementMessage.TabIndex = 39
        Me.lblAgreementMessage.Text = resources.GetString("lblAgreementMessage.Text")
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.SystemColors.Control
        Me.Panel12.Location = New System.Drawing.Point(66, 39)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(646, 1)
        Me.Panel12.TabIndex = 38
        '
        'lblAgreementTitle
        '
        Me.lblAgreementTitle.AutoSize = True
        Me.lblAgreementTitle.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgreementTitle.Location = New System.Drawing.Point(67, 2)
        Me.lblAgreementTitle.Name = "lblAgreementTitle"
        Me.lblAgreementTitle.Size = New System.Drawing.Size(111, 30)
        Me.lblAgreementTitle.TabIndex = 37
        Me.lblAgreementTitle.Text = "Agreement"
        '
        'PictureBox6
        '
        Me.PictureBox6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox6.Image = My.Resources.Resources.paper_pencil_48
        Me.PictureBox6.Location = New System.Drawing.Point(5, 2)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox6.TabIndex = 36
        Me.PictureBox6.TabStop = False
        '
        'pageAdditionalInfo
        '
        Me.pageAdditionalInfo.Controls.Add(Me.tblAdditionalInfo)
        Me.pageAdditionalInfo.Controls.Add(Me.Label2)
        Me.pageAdditionalInfo.Controls.Add(Me.Panel11)
        Me.pageAdditionalInfo.Controls.Add(Me.Label1)
        Me.pageAdditionalInfo.Controls.Add(Me.PictureBox4)
        Me.pageAdditionalInfo.Controls.Add(Me.PictureBox3)
        Me.pageAdditionalInfo.Location = New System.Drawing.Point(4, 28)
        Me.pageAdditionalInfo.Name = "pageAdditionalInfo"
        Me.pageAdditionalInfo.Size = New System.Drawing.Size(723, 393)
        Me.pageAdditionalInfo.TabIndex = 4
        Me.pageAdditionalInfo.Text = "pageAdditionalInfo"
        Me.pageAdditionalInfo.UseVisualStyleBackColor = True
        '
        'tblAdditionalInfo
        '
        Me.tblAdditionalInfo.AutoScroll = True
        Me.tblAdditionalInfo.ColumnCount = 2
        Me.tblAdditionalInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.06974!))
        Me.tblAdditionalInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.93026!))
        Me.tblAdditionalInfo.Location = New System.Drawing.Point(3, 99)
        Me.tblAdditionalInfo.MaximumSize = New System.Drawing.Size(717, 198)
        Me.tblAdditionalInfo.Name = "tblAdditionalInfo"
        Me.tblAdditionalInfo.RowCount = 1
        Me.tblAdditionalInfo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAdditionalInfo.Size = New System.Drawing.Size(717, 198)
        Me.tblAdditionalInfo.TabIndex = 36
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(66, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(590, 35)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Please give us some more information. Fill out the fields below and click 'Next' " & _
            "to complete your licence request. All fields are required."
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.SystemColors.Control
        Me.Panel11.Location = New System.Drawing.Point(69, 40)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(646, 1)
        Me.Panel11.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(70, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 30)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Additional Information"
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(448, 304)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(272, 87)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 35
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox3.Image = My.Resources.Resources.pencil_48
        Me.PictureBox3.Location = New System.Drawing.Point(8, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox3.TabIndex = 29
        Me.PictureBox3.TabStop = False
        '
        'pageOnline
        '
        Me.pageOnline.Controls.Add(Me.pbLogo3)
        Me.pageOnline.Controls.Add(Me.lblEmlAst)
        Me.pageOnline.Controls.Add(Me.lblValEmai)
        Me.pageOnline.Controls.Add(Me.Panel9)
        Me.pageOnline.Controls.Add(Me.txtEmail)
        Me.pageOnline.Controls.Add(Me.lblEmail)
        Me.pageOnline.Controls.Add(Me.txtName)
        Me.pageOnline.Controls.Add(Me.lblName)
        Me.pageOnline.Controls.Add(Me.Panel5)
        Me.pageOnline.Controls.Add(Me.pageOnlineBody)
        Me.pageOnline.Controls.Add(Me.Panel8)
        Me.pageOnline.Controls.Add(Me.pageOnlineTitle)
        Me.pageOnline.Controls.Add(Me.PictureBox1)
        Me.pageOnline.Location = New System.Drawing.Point(4, 28)
        Me.pageOnline.Name = "pageOnline"
        Me.pageOnline.Size = New System.Drawing.Size(723, 393)
        Me.pageOnline.TabIndex = 2
        Me.pageOnline.Text = "pageOnline"
        Me.pageOnline.UseVisualStyleBackColor = True
        '
        'pbLogo3
        '
        Me.pbLogo3.Location = New System.Drawing.Point(448, 303)
        Me.pbLogo3.Name = "pbLogo3"
        Me.pbLogo3.Size = New System.Drawing.Size(272, 87)
        Me.pbLogo3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbLogo3.TabIndex = 28
        Me.pbLogo3.TabStop = False
        '
        'lblEmlAst
        '
        Me.lblEmlAst.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmlAst.ForeColor = System.Drawing.Color.Red
        Me.lblEmlAst.Location = New System.Drawing.Point(582, 196)
        Me.lblEmlAst.Name = "lblEmlAst"
        Me.lblEmlAst.Size = New System.Drawing.Size(12, 21)
        Me.lblEmlAst.TabIndex = 27
        Me.lblEmlAst.Text = "*"
        Me.lblEmlAst.Visible = False
        '
        'lblValEmai
        '
        Me.lblValEmai.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValEmai.ForeColor = System.Drawing.Color.Red
        Me.lblValEmai.Location = New System.Drawing.Point(224, 219)
        Me.lblValEmai.Name = "lblValEmai"
        Me.lblValEmai.Size = New System.Drawing.Size(239, 21)
        Me.lblValEmai.TabIndex = 26
        Me.lblValEmai.Text = "Please enter a valid email address."
        Me.lblValEmai.Visible = False
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.Control
        Me.Panel9.Location = New System.Drawing.Point(14, 180)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(651, 1)
        Me.Panel9.TabIndex = 19
        '
        'txtEmail
        '
        Me.txtEmail.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmail.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.txtEmail.Location = New System.Drawing.Point(227, 187)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(350, 29)
        Me.txtEmail.TabIndex = 23
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.Location = New System.Drawing.Point(102, 190)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(51, 21)
        Me.lblEmail.TabIndex = 22
        Me.lblEmail.Text = "Email"
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.txtName.Location = New System.Drawing.Point(227, 145)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(350, 29)
        Me.txtName.TabIndex = 21
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(100, 148)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(53, 21)
        Me.lblName.TabIndex = 20
        Me.lblName.Text = "Name"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Control
        Me.Panel5.Location = New System.Drawing.Point(14, 132)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(651, 1)
        Me.Panel5.TabIndex = 18
        '
        'pageOnlineBody
        '
        Me.pageOnlineBody.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageOnlineBody.Location = New System.Drawing.Point(82, 59)
        Me.pageOnlineBody.Name = "pageOnlineBody"
        Me.pageOnlineBody.Size = New System.Drawing.Size(581, 58)
        Me.pageOnlineBody.TabIndex = 19
        Me.pageOnlineBody.Text = resources.GetString("pageOnlineBody.Text")
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.Control
        Me.Panel8.Location = New System.Drawing.Point(69, 40)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(646, 1)
        Me.Panel8.TabIndex = 17
        '
        'pageOnlineTitle
        '
        Me.pageOnlineTitle.AutoSize = True
        Me.pageOnlineTitle.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageOnlineTitle.Location = New System.Drawing.Point(70, 3)
        Me.pageOnlineTitle.Name = "pageOnlineTitle"
        Me.pageOnlineTitle.Size = New System.Drawing.Size(169, 30)
        Me.pageOnlineTitle.TabIndex = 16
        Me.pageOnlineTitle.Text = "Online Activation"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Image = My.Resources.Resources.globe_48
        Me.PictureBox1.Location = New System.Drawing.Point(8, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'pagePending
        '
        Me.pagePending.Controls.Add(Me.pbLogo4)
        Me.pagePending.Controls.Add(Me.pbLoader)
        Me.pagePending.Controls.Add(Me.btnCheckAct)
        Me.pagePending.Controls.Add(Me.btnStopTmr)
        Me.pagePending.Controls.Add(Me.lblActResult)
        Me.pagePending.Controls.Add(Me.Panel10)
        Me.pagePending.Controls.Add(Me.pagePendingTitle)
        Me.pagePending.Controls.Add(Me.pbStatus)
        Me.pagePending.Location = New System.Drawing.Point(4, 28)
        Me.pagePending.Name = "pagePending"
        Me.pagePending.Size = New System.Drawing.Size(723, 393)
        Me.pagePending.TabIndex = 3
        Me.pagePending.Text = "pagePending"
        Me.pagePending.UseVisualStyleBackColor = True
        '
        'pbLogo4
        '
        Me.pbLogo4.Location = New System.Drawing.Point(448, 303)
        Me.pbLogo4.Name = "pbLogo4"
        Me.pbLogo4.Size = New System.Drawing.Size(272, 87)
        Me.pbLogo4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbLogo4.TabIndex = 26
        Me.pbLogo4.TabStop = False
        '
        'pbLoader
        '
        Me.pbLoader.Image = My.Resources.Resources.ajax_loader
        Me.pbLoader.Location = New System.Drawing.Point(340, 221)
        Me.pbLoader.Name = "pbLoader"
        Me.pbLoader.Size = New System.Drawing.Size(38, 38)
        Me.pbLoader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbLoader.TabIndex = 25
        Me.pbLoader.TabStop = False
        '
        'btnCheckAct
        '
        Me.btnCheckAct.Location = New System.Drawing.Point(8, 253)
        Me.btnCheckAct.Name = "btnCheckAct"
        Me.btnCheckAct.Size = New System.Drawing.Size(111, 23)
        Me.btnCheckAct.TabIndex = 24
        Me.btnCheckAct.Text = "Activation Check"
        Me.btnCheckAct.UseVisualStyleBackColor = True
        Me.btnCheckAct.Visible = False
        '
        'btnStopTmr
        '
        Me.btnStopTmr.Location = New System.Drawing.Point(8, 224)
        Me.btnStopTmr.Name = "btnStopTmr"
        Me.btnStopTmr.Size = New System.Drawing.Size(111, 23)
        Me.btnStopTmr.TabIndex = 23
        Me.btnStopTmr.Text = "Stop Timer Check"
        Me.btnStopTmr.UseVisualStyleBackColor = True
        Me.btnStopTmr.Visible = False
        '
        'lblActResult
        '
        Me.lblActResult.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActResult.Location = New System.Drawing.Point(8, 167)
        Me.lblActResult.Name = "lblActResult"
        Me.lblActResult.Size = New System.Drawing.Size(707, 53)
        Me.lblActResult.TabIndex = 22
        Me.lblActResult.Text = "lblActRes"
        Me.lblActResult.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblActResult.Visible = False
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.SystemColors.Control
        Me.Panel10.Location = New System.Drawing.Point(16, 49)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(699, 1)
        Me.Panel10.TabIndex = 19
        '
        'pagePendingTitle
        '
        Me.pagePendingTitle.AutoSize = True
        Me.pagePendingTitle.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pagePendingTitle.Location = New System.Drawing.Point(17, 14)
        Me.pagePendingTitle.Name = "pagePendingTitle"
        Me.pagePendingTitle.Size = New System.Drawing.Size(102, 30)
        Me.pagePendingTitle.TabIndex = 18
        Me.pagePendingTitle.Text = "PENDING"
        '
        'pbStatus
        '
        Me.pbStatus.BackgroundImage = My.Resources.Resources.security_lock
        Me.pbStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbStatus.Location = New System.Drawing.Point(8, 74)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(707, 84)
        Me.pbStatus.TabIndex = 21
        Me.pbStatus.TabStop = False
        '
        'frmLicenceActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(731, 475)
        Me.Controls.Add(Me.tabTabs)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(706, 427)
        Me.Name = "frmLicenceActivation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.tabTabs.ResumeLayout(False)
        Me.pageWelcome.ResumeLayout(False)
        Me.pageWelcome.PerformLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageManual.ResumeLayout(False)
        Me.pageManual.PerformLayout()
        CType(Me.pbLogo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageAgreement.ResumeLayout(False)
        Me.pageAgreement.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageAdditionalInfo.ResumeLayout(False)
        Me.pageAdditionalInfo.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageOnline.ResumeLayout(False)
        Me.pageOnline.PerformLayout()
        CType(Me.pbLogo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagePending.ResumeLayout(False)
        Me.pagePending.PerformLayout()
        CType(Me.pbLogo4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLoader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabTabs As TabControl
    Friend WithEvents pageWelcome As System.Windows.Forms.TabPage
    Friend WithEvents pageManual As System.Windows.Forms.TabPage
    Friend WithEvents btnManual As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnOnline As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents txtUniqueKey As System.Windows.Forms.TextBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pageOnline As System.Windows.Forms.TabPage
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents pageOnlineBody As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents pagePending As System.Windows.Forms.TabPage
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents pbStatus As System.Windows.Forms.PictureBox
    Friend WithEvents lblEmlAst As System.Windows.Forms.Label
    Public WithEvents lblBtManualAct As System.Windows.Forms.Label
    Public WithEvents lblShManualAct As System.Windows.Forms.Label
    Public WithEvents lblBtOnlineAct As System.Windows.Forms.Label
    Public WithEvents lblShOnlineAct As System.Windows.Forms.Label
    Public WithEvents pageWelcomeTitle As System.Windows.Forms.Label
    Public WithEvents btnExit As System.Windows.Forms.Button
    Public WithEvents btnNext As System.Windows.Forms.Button
    Public WithEvents btnBack As System.Windows.Forms.Button
    Public WithEvents pageManualTitle As System.Windows.Forms.Label
    Public WithEvents lblKey As System.Windows.Forms.Label
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents pageManualBody As System.Windows.Forms.Label
    Public WithEvents pagePendingTitle As System.Windows.Forms.Label
    Public WithEvents lblActResult As System.Windows.Forms.Label
    Public WithEvents pageOnlineTitle As System.Windows.Forms.Label
    Public WithEvents lblValEmai As System.Windows.Forms.Label
    Friend WithEvents tmrPending As System.Windows.Forms.Timer
    Friend WithEvents btnCheckAct As System.Windows.Forms.Button
    Friend WithEvents btnStopTmr As System.Windows.Forms.Button
    Friend WithEvents pbLoader As System.Windows.Forms.PictureBox
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pbLogo2 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLogo3 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLogo4 As System.Windows.Forms.PictureBox
    Friend WithEvents pageAdditionalInfo As System.Windows.Forms.TabPage
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents tblAdditionalInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pageAgreement As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Public WithEvents lblAgreementMessage As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Public WithEvents lblAgreementTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Public WithEvents txtAgreement As System.Windows.Forms.TextBox
    Public WithEvents chkAgreement As System.Windows.Forms.CheckBox

End Class
