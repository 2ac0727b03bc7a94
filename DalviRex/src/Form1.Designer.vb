<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.DoubleBufferedTableLayoutPanel1 = New Telerik.WinControls.UI.DoubleBufferedTableLayoutPanel()
        Me.RadPanel1 = New Telerik.WinControls.UI.RadPanel()
        Me.lStatus = New Telerik.WinControls.UI.RadLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RadButton6 = New Telerik.WinControls.UI.RadButton()
        Me.RadScrollablePanel1 = New Telerik.WinControls.UI.RadScrollablePanel()
        Me.RadGroupBox5 = New Telerik.WinControls.UI.RadGroupBox()
        Me.RadLabel7 = New Telerik.WinControls.UI.RadLabel()
        Me.txtFolderId = New Telerik.WinControls.UI.RadTextBox()
        Me.RadioARModeDisabled = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadLabel10 = New Telerik.WinControls.UI.RadLabel()
        Me.txtYandexToken = New Telerik.WinControls.UI.RadTextBox()
        Me.RadButton4 = New Telerik.WinControls.UI.RadButton()
        Me.txtWitAiToken = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel9 = New Telerik.WinControls.UI.RadLabel()
        Me.txtArMaxNumThreads = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel()
        Me.RadioARModeYandex = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadioARModeWit = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadButton3 = New Telerik.WinControls.UI.RadButton()
        Me.RadGroupBox1 = New Telerik.WinControls.UI.RadGroupBox()
        Me.RadLabel8 = New Telerik.WinControls.UI.RadLabel()
        Me.txtRecognitionServer = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel34 = New Telerik.WinControls.UI.RadLabel()
        Me.AccountPassword = New Telerik.WinControls.UI.RadTextBox()
        Me.AccountLogin = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel35 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel32 = New Telerik.WinControls.UI.RadLabel()
        Me.HostAddress = New Telerik.WinControls.UI.RadTextBox()
        Me.RadGroupBox3 = New Telerik.WinControls.UI.RadGroupBox()
        Me.RadioOCRDisabled = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadButton1 = New Telerik.WinControls.UI.RadButton()
        Me.txtAbbyyPassword = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel6 = New Telerik.WinControls.UI.RadLabel()
        Me.txtAbbyyAppID = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel5 = New Telerik.WinControls.UI.RadLabel()
        Me.txtMaxNumThreads = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel()
        Me.txtOCRParams = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.RadioOCRAbbyy = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadioOCRTesseract = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadGroupBox2 = New Telerik.WinControls.UI.RadGroupBox()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.TimeModeTo = New Telerik.WinControls.UI.RadTimePicker()
        Me.TimeModeFrom = New Telerik.WinControls.UI.RadTimePicker()
        Me.TimeModeCustom = New Telerik.WinControls.UI.RadRadioButton()
        Me.TimeModeAllTime = New Telerik.WinControls.UI.RadRadioButton()
        Me.FluentTheme1 = New Telerik.WinControls.Themes.FluentTheme()
        Me.RadButton2 = New Telerik.WinControls.UI.RadButton()
        Me.DoubleBufferedTableLayoutPanel1.SuspendLayout()
        CType(Me.RadPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadPanel1.SuspendLayout()
        CType(Me.lStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadScrollablePanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadScrollablePanel1.PanelContainer.SuspendLayout()
        Me.RadScrollablePanel1.SuspendLayout()
        CType(Me.RadGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadGroupBox5.SuspendLayout()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFolderId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioARModeDisabled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYandexToken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWitAiToken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArMaxNumThreads, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioARModeYandex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioARModeWit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadGroupBox1.SuspendLayout()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRecognitionServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccountPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccountLogin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HostAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadGroupBox3.SuspendLayout()
        CType(Me.RadioOCRDisabled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAbbyyPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAbbyyAppID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaxNumThreads, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOCRParams, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioOCRAbbyy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioOCRTesseract, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadGroupBox2.SuspendLayout()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeModeTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeModeFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeModeCustom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeModeAllTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DoubleBufferedTableLayoutPanel1
        '
        Me.DoubleBufferedTableLayoutPanel1.ColumnCount = 1
        Me.DoubleBufferedTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.DoubleBufferedTableLayoutPanel1.Controls.Add(Me.RadPanel1, 0, 0)
        Me.DoubleBufferedTableLayoutPanel1.Controls.Add(Me.RadScrollablePanel1, 0, 1)
        Me.DoubleBufferedTableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DoubleBufferedTableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.DoubleBufferedTableLayoutPanel1.Name = "DoubleBufferedTableLayoutPanel1"
        Me.DoubleBufferedTableLayoutPanel1.RowCount = 2
        Me.DoubleBufferedTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.DoubleBufferedTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.DoubleBufferedTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.DoubleBufferedTableLayoutPanel1.Size = New System.Drawing.Size(878, 588)
        Me.DoubleBufferedTableLayoutPanel1.TabIndex = 2
        '
        'RadPanel1
        '
        Me.RadPanel1.BackColor = System.Drawing.Color.White
        Me.RadPanel1.Controls.Add(Me.RadButton2)
        Me.RadPanel1.Controls.Add(Me.lStatus)
        Me.RadPanel1.Controls.Add(Me.PictureBox1)
        Me.RadPanel1.Controls.Add(Me.RadButton6)
        Me.RadPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadPanel1.Location = New System.Drawing.Point(3, 3)
        Me.RadPanel1.Name = "RadPanel1"
        '
        '
        '
        Me.RadPanel1.RootElement.ControlBounds = New System.Drawing.Rectangle(3, 3, 200, 100)
        Me.RadPanel1.Size = New System.Drawing.Size(872, 94)
        Me.RadPanel1.TabIndex = 0
        '
        'lStatus
        '
        Me.lStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lStatus.AutoSize = False
        Me.lStatus.Location = New System.Drawing.Point(615, 18)
        Me.lStatus.Name = "lStatus"
        Me.lStatus.Size = New System.Drawing.Size(248, 20)
        Me.lStatus.TabIndex = 3
        Me.lStatus.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 15)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(389, 63)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'RadButton6
        '
        Me.RadButton6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadButton6.Location = New System.Drawing.Point(684, 44)
        Me.RadButton6.Name = "RadButton6"
        Me.RadButton6.Size = New System.Drawing.Size(179, 34)
        Me.RadButton6.TabIndex = 20
        Me.RadButton6.Text = "Сохранить и перезапустить"
        '
        'RadScrollablePanel1
        '
        Me.RadScrollablePanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadScrollablePanel1.Location = New System.Drawing.Point(3, 103)
        Me.RadScrollablePanel1.Name = "RadScrollablePanel1"
        '
        'RadScrollablePanel1.PanelContainer
        '
        Me.RadScrollablePanel1.PanelContainer.Controls.Add(Me.RadGroupBox5)
        Me.RadScrollablePanel1.PanelContainer.Controls.Add(Me.RadGroupBox1)
        Me.RadScrollablePanel1.PanelContainer.Controls.Add(Me.RadGroupBox3)
        Me.RadScrollablePanel1.PanelContainer.Controls.Add(Me.RadGroupBox2)
        Me.RadScrollablePanel1.PanelContainer.Size = New System.Drawing.Size(870, 523)
        Me.RadScrollablePanel1.Size = New System.Drawing.Size(872, 525)
        Me.RadScrollablePanel1.TabIndex = 1
        '
        'RadGroupBox5
        '
        Me.RadGroupBox5.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me.RadGroupBox5.Controls.Add(Me.RadLabel7)
        Me.RadGroupBox5.Controls.Add(Me.txtFolderId)
        Me.RadGroupBox5.Controls.Add(Me.RadioARModeDisabled)
        Me.RadGroupBox5.Controls.Add(Me.RadLabel10)
        Me.RadGroupBox5.Controls.Add(Me.txtYandexToken)
        Me.RadGroupBox5.Controls.Add(Me.RadButton4)
        Me.RadGroupBox5.Controls.Add(Me.txtWitAiToken)
        Me.RadGroupBox5.Controls.Add(Me.RadLabel9)
        Me.RadGroupBox5.Controls.Add(Me.txtArMaxNumThreads)
        Me.RadGroupBox5.Controls.Add(Me.RadLabel4)
        Me.RadGroupBox5.Controls.Add(Me.RadioARModeYandex)
        Me.RadGroupBox5.Controls.Add(Me.RadioARModeWit)
        Me.RadGroupBox5.Controls.Add(Me.RadButton3)
        Me.RadGroupBox5.HeaderText = "Распознавание речи"
        Me.RadGroupBox5.Location = New System.Drawing.Point(465, 229)
        Me.RadGroupBox5.Name = "RadGroupBox5"
        Me.RadGroupBox5.Size = New System.Drawing.Size(387, 240)
        Me.RadGroupBox5.TabIndex = 24
        Me.RadGroupBox5.Text = "Распознавание речи"
        '
        'RadLabel7
        '
        Me.RadLabel7.Location = New System.Drawing.Point(45, 201)
        Me.RadLabel7.Name = "RadLabel7"
        Me.RadLabel7.Size = New System.Drawing.Size(51, 18)
        Me.RadLabel7.TabIndex = 33
        Me.RadLabel7.Text = "FolderID:"
        Me.RadLabel7.Visible = False
        '
        'txtFolderId
        '
        Me.txtFolderId.Location = New System.Drawing.Point(130, 200)
        Me.txtFolderId.Name = "txtFolderId"
        Me.txtFolderId.Size = New System.Drawing.Size(171, 20)
        Me.txtFolderId.TabIndex = 32
        Me.txtFolderId.Visible = False
        '
        'RadioARModeDisabled
        '
        Me.RadioARModeDisabled.Location = New System.Drawing.Point(24, 67)
        Me.RadioARModeDisabled.Name = "RadioARModeDisabled"
        Me.RadioARModeDisabled.Size = New System.Drawing.Size(188, 18)
        Me.RadioARModeDisabled.TabIndex = 31
        Me.RadioARModeDisabled.Text = "Распознавание речи отключено"
        '
        'RadLabel10
        '
        Me.RadLabel10.Location = New System.Drawing.Point(45, 175)
        Me.RadLabel10.Name = "RadLabel10"
        Me.RadLabel10.Size = New System.Drawing.Size(54, 17)
        Me.RadLabel10.TabIndex = 30
        Me.RadLabel10.Text = "<html><a href=""https://cloud.yandex.ru/docs/iam/operations/api-key/create"">AP" & _
    "I-ключ</a>:"
        '
        'txtYandexToken
        '
        Me.txtYandexToken.Location = New System.Drawing.Point(130, 174)
        Me.txtYandexToken.Name = "txtYandexToken"
        Me.txtYandexToken.Size = New System.Drawing.Size(171, 20)
        Me.txtYandexToken.TabIndex = 29
        '
        'RadButton4
        '
        Me.RadButton4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadButton4.Location = New System.Drawing.Point(307, 174)
        Me.RadButton4.Name = "RadButton4"
        Me.RadButton4.Size = New System.Drawing.Size(71, 20)
        Me.RadButton4.TabIndex = 28
        Me.RadButton4.Text = "Тест"
        '
        'txtWitAiToken
        '
        Me.txtWitAiToken.Location = New System.Drawing.Point(130, 114)
        Me.txtWitAiToken.Name = "txtWitAiToken"
        Me.txtWitAiToken.Size = New System.Drawing.Size(171, 20)
        Me.txtWitAiToken.TabIndex = 27
        '
        'RadLabel9
        '
        Me.RadLabel9.Location = New System.Drawing.Point(45, 115)
        Me.RadLabel9.Name = "RadLabel9"
        Me.RadLabel9.Size = New System.Drawing.Size(39, 18)
        Me.RadLabel9.TabIndex = 26
        Me.RadLabel9.Text = "Токен:"
        '
        'txtArMaxNumThreads
        '
        Me.txtArMaxNumThreads.Location = New System.Drawing.Point(321, 33)
        Me.txtArMaxNumThreads.Name = "txtArMaxNumThreads"
        Me.txtArMaxNumThreads.Size = New System.Drawing.Size(57, 20)
        Me.txtArMaxNumThreads.TabIndex = 25
        '
        'RadLabel4
        '
        Me.RadLabel4.Location = New System.Drawing.Point(24, 33)
        Me.RadLabel4.Name = "RadLabel4"
        Me.RadLabel4.Size = New System.Drawing.Size(195, 18)
        Me.RadLabel4.TabIndex = 24
        Me.RadLabel4.Text = "Максимальное количество потоков:"
        '
        'RadioARModeYandex
        '
        Me.RadioARModeYandex.Location = New System.Drawing.Point(24, 151)
        Me.RadioARModeYandex.Name = "RadioARModeYandex"
        Me.RadioARModeYandex.Size = New System.Drawing.Size(186, 17)
        Me.RadioARModeYandex.TabIndex = 23
        Me.RadioARModeYandex.Text = "<html> Yandex.SpeechKit <a href=""https://cloud.yandex.ru/services/speechkit"">clou" & _
    "d.yandex.ru</a>"
        '
        'RadioARModeWit
        '
        Me.RadioARModeWit.Location = New System.Drawing.Point(24, 91)
        Me.RadioARModeWit.Name = "RadioARModeWit"
        Me.RadioARModeWit.Size = New System.Drawing.Size(82, 17)
        Me.RadioARModeWit.TabIndex = 22
        Me.RadioARModeWit.Text = "<html> Wit.Ai <a href=""https://wit.ai/"">Wit.Ai</a>"
        '
        'RadButton3
        '
        Me.RadButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadButton3.Location = New System.Drawing.Point(307, 114)
        Me.RadButton3.Name = "RadButton3"
        Me.RadButton3.Size = New System.Drawing.Size(71, 20)
        Me.RadButton3.TabIndex = 21
        Me.RadButton3.Text = "Тест"
        '
        'RadGroupBox1
        '
        Me.RadGroupBox1.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me.RadGroupBox1.Controls.Add(Me.RadLabel8)
        Me.RadGroupBox1.Controls.Add(Me.txtRecognitionServer)
        Me.RadGroupBox1.Controls.Add(Me.RadLabel34)
        Me.RadGroupBox1.Controls.Add(Me.AccountPassword)
        Me.RadGroupBox1.Controls.Add(Me.AccountLogin)
        Me.RadGroupBox1.Controls.Add(Me.RadLabel35)
        Me.RadGroupBox1.Controls.Add(Me.RadLabel32)
        Me.RadGroupBox1.Controls.Add(Me.HostAddress)
        Me.RadGroupBox1.HeaderText = "Общие настройки"
        Me.RadGroupBox1.Location = New System.Drawing.Point(8, 13)
        Me.RadGroupBox1.Name = "RadGroupBox1"
        Me.RadGroupBox1.Size = New System.Drawing.Size(440, 176)
        Me.RadGroupBox1.TabIndex = 19
        Me.RadGroupBox1.Text = "Общие настройки"
        '
        'RadLabel8
        '
        Me.RadLabel8.Location = New System.Drawing.Point(14, 60)
        Me.RadLabel8.Name = "RadLabel8"
        Me.RadLabel8.Size = New System.Drawing.Size(210, 18)
        Me.RadLabel8.TabIndex = 45
        Me.RadLabel8.Text = "Адрес сервера распознавания [IP:Port]:"
        '
        'txtRecognitionServer
        '
        Me.txtRecognitionServer.Location = New System.Drawing.Point(249, 59)
        Me.txtRecognitionServer.Name = "txtRecognitionServer"
        Me.txtRecognitionServer.Size = New System.Drawing.Size(169, 20)
        Me.txtRecognitionServer.TabIndex = 44
        '
        'RadLabel34
        '
        Me.RadLabel34.Location = New System.Drawing.Point(14, 120)
        Me.RadLabel34.Name = "RadLabel34"
        Me.RadLabel34.Size = New System.Drawing.Size(96, 18)
        Me.RadLabel34.TabIndex = 43
        Me.RadLabel34.Text = "Пароль аккаунта:"
        '
        'AccountPassword
        '
        Me.AccountPassword.Location = New System.Drawing.Point(161, 119)
        Me.AccountPassword.Name = "AccountPassword"
        Me.AccountPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.AccountPassword.Size = New System.Drawing.Size(257, 20)
        Me.AccountPassword.TabIndex = 42
        '
        'AccountLogin
        '
        Me.AccountLogin.Location = New System.Drawing.Point(161, 93)
        Me.AccountLogin.Name = "AccountLogin"
        Me.AccountLogin.Size = New System.Drawing.Size(257, 20)
        Me.AccountLogin.TabIndex = 40
        '
        'RadLabel35
        '
        Me.RadLabel35.Location = New System.Drawing.Point(14, 94)
        Me.RadLabel35.Name = "RadLabel35"
        Me.RadLabel35.Size = New System.Drawing.Size(126, 18)
        Me.RadLabel35.TabIndex = 41
        Me.RadLabel35.Text = "Логин аккаунта (email):"
        '
        'RadLabel32
        '
        Me.RadLabel32.Location = New System.Drawing.Point(14, 34)
        Me.RadLabel32.Name = "RadLabel32"
        Me.RadLabel32.Size = New System.Drawing.Size(209, 18)
        Me.RadLabel32.TabIndex = 39
        Me.RadLabel32.Text = "Адрес сервера СпрутМонитор [IP:Port]:"
        '
        'HostAddress
        '
        Me.HostAddress.Location = New System.Drawing.Point(249, 33)
        Me.HostAddress.Name = "HostAddress"
        Me.HostAddress.Size = New System.Drawing.Size(169, 20)
        Me.HostAddress.TabIndex = 38
        '
        'RadGroupBox3
        '
        Me.RadGroupBox3.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me.RadGroupBox3.Controls.Add(Me.RadioOCRDisabled)
        Me.RadGroupBox3.Controls.Add(Me.RadButton1)
        Me.RadGroupBox3.Controls.Add(Me.txtAbbyyPassword)
        Me.RadGroupBox3.Controls.Add(Me.RadLabel6)
        Me.RadGroupBox3.Controls.Add(Me.txtAbbyyAppID)
        Me.RadGroupBox3.Controls.Add(Me.RadLabel5)
        Me.RadGroupBox3.Controls.Add(Me.txtMaxNumThreads)
        Me.RadGroupBox3.Controls.Add(Me.RadLabel3)
        Me.RadGroupBox3.Controls.Add(Me.txtOCRParams)
        Me.RadGroupBox3.Controls.Add(Me.RadLabel2)
        Me.RadGroupBox3.Controls.Add(Me.RadioOCRAbbyy)
        Me.RadGroupBox3.Controls.Add(Me.RadioOCRTesseract)
        Me.RadGroupBox3.HeaderText = "Распознавание изображений"
        Me.RadGroupBox3.Location = New System.Drawing.Point(465, 13)
        Me.RadGroupBox3.Name = "RadGroupBox3"
        Me.RadGroupBox3.Size = New System.Drawing.Size(387, 210)
        Me.RadGroupBox3.TabIndex = 22
        Me.RadGroupBox3.Text = "Распознавание изображений"
        '
        'RadioOCRDisabled
        '
        Me.RadioOCRDisabled.Location = New System.Drawing.Point(24, 70)
        Me.RadioOCRDisabled.Name = "RadioOCRDisabled"
        Me.RadioOCRDisabled.Size = New System.Drawing.Size(234, 18)
        Me.RadioOCRDisabled.TabIndex = 22
        Me.RadioOCRDisabled.Text = "Распознавание изображений отключено"
        '
        'RadButton1
        '
        Me.RadButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadButton1.Location = New System.Drawing.Point(303, 170)
        Me.RadButton1.Name = "RadButton1"
        Me.RadButton1.Size = New System.Drawing.Size(75, 19)
        Me.RadButton1.TabIndex = 21
        Me.RadButton1.Text = "Тест"
        '
        'txtAbbyyPassword
        '
        Me.txtAbbyyPassword.Location = New System.Drawing.Point(130, 169)
        Me.txtAbbyyPassword.Name = "txtAbbyyPassword"
        Me.txtAbbyyPassword.Size = New System.Drawing.Size(167, 20)
        Me.txtAbbyyPassword.TabIndex = 11
        '
        'RadLabel6
        '
        Me.RadLabel6.Location = New System.Drawing.Point(45, 170)
        Me.RadLabel6.Name = "RadLabel6"
        Me.RadLabel6.Size = New System.Drawing.Size(56, 18)
        Me.RadLabel6.TabIndex = 10
        Me.RadLabel6.Text = "Password:"
        '
        'txtAbbyyAppID
        '
        Me.txtAbbyyAppID.Location = New System.Drawing.Point(130, 143)
        Me.txtAbbyyAppID.Name = "txtAbbyyAppID"
        Me.txtAbbyyAppID.Size = New System.Drawing.Size(248, 20)
        Me.txtAbbyyAppID.TabIndex = 9
        '
        'RadLabel5
        '
        Me.RadLabel5.Location = New System.Drawing.Point(44, 144)
        Me.RadLabel5.Name = "RadLabel5"
        Me.RadLabel5.Size = New System.Drawing.Size(79, 18)
        Me.RadLabel5.TabIndex = 8
        Me.RadLabel5.Text = "Application ID:"
        '
        'txtMaxNumThreads
        '
        Me.txtMaxNumThreads.Location = New System.Drawing.Point(321, 33)
        Me.txtMaxNumThreads.Name = "txtMaxNumThreads"
        Me.txtMaxNumThreads.Size = New System.Drawing.Size(57, 20)
        Me.txtMaxNumThreads.TabIndex = 7
        '
        'RadLabel3
        '
        Me.RadLabel3.Location = New System.Drawing.Point(24, 34)
        Me.RadLabel3.Name = "RadLabel3"
        Me.RadLabel3.Size = New System.Drawing.Size(195, 18)
        Me.RadLabel3.TabIndex = 6
        Me.RadLabel3.Text = "Максимальное количество потоков:"
        '
        'txtOCRParams
        '
        Me.txtOCRParams.Location = New System.Drawing.Point(139, 11)
        Me.txtOCRParams.Name = "txtOCRParams"
        Me.txtOCRParams.Size = New System.Drawing.Size(248, 20)
        Me.txtOCRParams.TabIndex = 5
        Me.txtOCRParams.Visible = False
        '
        'RadLabel2
        '
        Me.RadLabel2.Location = New System.Drawing.Point(54, 11)
        Me.RadLabel2.Name = "RadLabel2"
        Me.RadLabel2.Size = New System.Drawing.Size(68, 18)
        Me.RadLabel2.TabIndex = 4
        Me.RadLabel2.Text = "Параметры:"
        Me.RadLabel2.Visible = False
        '
        'RadioOCRAbbyy
        '
        Me.RadioOCRAbbyy.Location = New System.Drawing.Point(24, 118)
        Me.RadioOCRAbbyy.Name = "RadioOCRAbbyy"
        Me.RadioOCRAbbyy.Size = New System.Drawing.Size(157, 17)
        Me.RadioOCRAbbyy.TabIndex = 3
        Me.RadioOCRAbbyy.Text = "<html> ABBYY <a href=""https://cloud-eu.ocrsdk.com"">cloud-eu.ocrsdk.com</a>"
        '
        'RadioOCRTesseract
        '
        Me.RadioOCRTesseract.Location = New System.Drawing.Point(24, 94)
        Me.RadioOCRTesseract.Name = "RadioOCRTesseract"
        Me.RadioOCRTesseract.Size = New System.Drawing.Size(66, 18)
        Me.RadioOCRTesseract.TabIndex = 2
        Me.RadioOCRTesseract.Text = "Tesseract"
        '
        'RadGroupBox2
        '
        Me.RadGroupBox2.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me.RadGroupBox2.Controls.Add(Me.RadLabel1)
        Me.RadGroupBox2.Controls.Add(Me.TimeModeTo)
        Me.RadGroupBox2.Controls.Add(Me.TimeModeFrom)
        Me.RadGroupBox2.Controls.Add(Me.TimeModeCustom)
        Me.RadGroupBox2.Controls.Add(Me.TimeModeAllTime)
        Me.RadGroupBox2.HeaderText = "Режим работы"
        Me.RadGroupBox2.Location = New System.Drawing.Point(8, 195)
        Me.RadGroupBox2.Name = "RadGroupBox2"
        Me.RadGroupBox2.Size = New System.Drawing.Size(440, 101)
        Me.RadGroupBox2.TabIndex = 21
        Me.RadGroupBox2.Text = "Режим работы"
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(231, 58)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(19, 18)
        Me.RadLabel1.TabIndex = 4
        Me.RadLabel1.Text = "по"
        '
        'TimeModeTo
        '
        Me.TimeModeTo.Location = New System.Drawing.Point(274, 56)
        Me.TimeModeTo.MaxValue = New Date(9999, 12, 31, 23, 59, 59, 0)
        Me.TimeModeTo.MinValue = New Date(CType(0, Long))
        Me.TimeModeTo.Name = "TimeModeTo"
        Me.TimeModeTo.Size = New System.Drawing.Size(86, 20)
        Me.TimeModeTo.TabIndex = 3
        Me.TimeModeTo.TabStop = False
        Me.TimeModeTo.Value = New Date(2020, 10, 8, 13, 0, 19, 305)
        '
        'TimeModeFrom
        '
        Me.TimeModeFrom.Location = New System.Drawing.Point(130, 56)
        Me.TimeModeFrom.MaxValue = New Date(9999, 12, 31, 23, 59, 59, 0)
        Me.TimeModeFrom.MinValue = New Date(CType(0, Long))
        Me.TimeModeFrom.Name = "TimeModeFrom"
        Me.TimeModeFrom.Size = New System.Drawing.Size(86, 20)
        Me.TimeModeFrom.TabIndex = 2
        Me.TimeModeFrom.TabStop = False
        Me.TimeModeFrom.Value = New Date(2020, 10, 8, 13, 0, 19, 305)
        '
        'TimeModeCustom
        '
        Me.TimeModeCustom.Location = New System.Drawing.Point(24, 58)
        Me.TimeModeCustom.Name = "TimeModeCustom"
        Me.TimeModeCustom.Size = New System.Drawing.Size(86, 18)
        Me.TimeModeCustom.TabIndex = 1
        Me.TimeModeCustom.Text = "Ежедневно с"
        '
        'TimeModeAllTime
        '
        Me.TimeModeAllTime.Location = New System.Drawing.Point(24, 34)
        Me.TimeModeAllTime.Name = "TimeModeAllTime"
        Me.TimeModeAllTime.Size = New System.Drawing.Size(87, 18)
        Me.TimeModeAllTime.TabIndex = 0
        Me.TimeModeAllTime.Text = "Непрерывно"
        '
        'RadButton2
        '
        Me.RadButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadButton2.Image = CType(resources.GetObject("RadButton2.Image"), System.Drawing.Image)
        Me.RadButton2.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadButton2.Location = New System.Drawing.Point(634, 44)
        Me.RadButton2.Name = "RadButton2"
        Me.RadButton2.Size = New System.Drawing.Size(42, 34)
        Me.RadButton2.TabIndex = 21
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(878, 588)
        Me.Controls.Add(Me.DoubleBufferedTableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Сервер Распознавания"
        Me.DoubleBufferedTableLayoutPanel1.ResumeLayout(False)
        CType(Me.RadPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadPanel1.ResumeLayout(False)
        Me.RadPanel1.PerformLayout()
        CType(Me.lStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadScrollablePanel1.PanelContainer.ResumeLayout(False)
        CType(Me.RadScrollablePanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadScrollablePanel1.ResumeLayout(False)
        CType(Me.RadGroupBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadGroupBox5.ResumeLayout(False)
        Me.RadGroupBox5.PerformLayout()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFolderId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioARModeDisabled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYandexToken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWitAiToken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArMaxNumThreads, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioARModeYandex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioARModeWit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadGroupBox1.ResumeLayout(False)
        Me.RadGroupBox1.PerformLayout()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRecognitionServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccountPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccountLogin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HostAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadGroupBox3.ResumeLayout(False)
        Me.RadGroupBox3.PerformLayout()
        CType(Me.RadioOCRDisabled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAbbyyPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAbbyyAppID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxNumThreads, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOCRParams, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioOCRAbbyy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioOCRTesseract, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadGroupBox2.ResumeLayout(False)
        Me.RadGroupBox2.PerformLayout()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeModeTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeModeFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeModeCustom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeModeAllTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DoubleBufferedTableLayoutPanel1 As Telerik.WinControls.UI.DoubleBufferedTableLayoutPanel
    Friend WithEvents RadPanel1 As Telerik.WinControls.UI.RadPanel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents RadScrollablePanel1 As Telerik.WinControls.UI.RadScrollablePanel
    Friend WithEvents RadGroupBox3 As Telerik.WinControls.UI.RadGroupBox
    Friend WithEvents txtOCRParams As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadioOCRAbbyy As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadioOCRTesseract As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadGroupBox2 As Telerik.WinControls.UI.RadGroupBox
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents TimeModeTo As Telerik.WinControls.UI.RadTimePicker
    Friend WithEvents TimeModeFrom As Telerik.WinControls.UI.RadTimePicker
    Friend WithEvents TimeModeCustom As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents TimeModeAllTime As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadButton6 As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadGroupBox1 As Telerik.WinControls.UI.RadGroupBox
    Friend WithEvents txtMaxNumThreads As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel34 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents AccountPassword As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents AccountLogin As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel35 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel32 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents HostAddress As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtAbbyyPassword As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel6 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtAbbyyAppID As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel5 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadButton1 As Telerik.WinControls.UI.RadButton
    Friend WithEvents lStatus As Telerik.WinControls.UI.RadLabel
    Friend WithEvents FluentTheme1 As Telerik.WinControls.Themes.FluentTheme
    Friend WithEvents RadGroupBox5 As Telerik.WinControls.UI.RadGroupBox
    Friend WithEvents RadButton3 As Telerik.WinControls.UI.RadButton
    Friend WithEvents txtArMaxNumThreads As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadioARModeYandex As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadioARModeWit As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents txtWitAiToken As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel9 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel10 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtYandexToken As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadButton4 As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadioARModeDisabled As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadioOCRDisabled As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadLabel7 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtFolderId As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel8 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtRecognitionServer As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadButton2 As Telerik.WinControls.UI.RadButton
End Class
