<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNoteLink
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNoteLink))
        Me.ButtonRecv = New System.Windows.Forms.Button
        Me.ButtonEnd = New System.Windows.Forms.Button
        Me.TextBoxRecv = New System.Windows.Forms.TextBox
        Me.PanelMain = New System.Windows.Forms.Panel
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.LabelMsg6 = New System.Windows.Forms.Label
        Me.LabelMsg5 = New System.Windows.Forms.Label
        Me.LabelMsg4 = New System.Windows.Forms.Label
        Me.LabelMsg3 = New System.Windows.Forms.Label
        Me.LabelMsg2 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.ButtonFont = New System.Windows.Forms.Button
        Me.ButtonConf = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.PanelRecv = New System.Windows.Forms.Panel
        Me.PanelFont = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonRef = New System.Windows.Forms.Button
        Me.TextBoxSavePath = New System.Windows.Forms.TextBox
        Me.CheckBoxSavePos = New System.Windows.Forms.CheckBox
        Me.ButtonFontCancel = New System.Windows.Forms.Button
        Me.ButtonFontOk = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TextBoxFontTest = New System.Windows.Forms.TextBox
        Me.ComboBoxFontSize = New System.Windows.Forms.ComboBox
        Me.ComboBoxFontName = New System.Windows.Forms.ComboBox
        Me.ComboBoxBackColor = New System.Windows.Forms.ComboBox
        Me.ComboBoxFontColor = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ButtonRecvWinReset = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.RadioCursorPos = New System.Windows.Forms.RadioButton
        Me.RadioAutoScroll = New System.Windows.Forms.RadioButton
        Me.PanelConf = New System.Windows.Forms.Panel
        Me.ButtonConfCancel = New System.Windows.Forms.Button
        Me.ButtonConfOk = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ComboBoxChannel = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxGroup = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.PanelMain.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.PanelRecv.SuspendLayout()
        Me.PanelFont.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PanelConf.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonRecv
        '
        Me.ButtonRecv.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonRecv.Location = New System.Drawing.Point(96, 288)
        Me.ButtonRecv.Name = "ButtonRecv"
        Me.ButtonRecv.Size = New System.Drawing.Size(172, 36)
        Me.ButtonRecv.TabIndex = 2
        Me.ButtonRecv.Text = "閲覧開始"
        Me.ButtonRecv.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonEnd.Location = New System.Drawing.Point(532, 328)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(80, 36)
        Me.ButtonEnd.TabIndex = 5
        Me.ButtonEnd.Text = "終了"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'TextBoxRecv
        '
        Me.TextBoxRecv.Location = New System.Drawing.Point(4, 4)
        Me.TextBoxRecv.Multiline = True
        Me.TextBoxRecv.Name = "TextBoxRecv"
        Me.TextBoxRecv.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxRecv.Size = New System.Drawing.Size(616, 360)
        Me.TextBoxRecv.TabIndex = 0
        '
        'PanelMain
        '
        Me.PanelMain.Controls.Add(Me.GroupBox5)
        Me.PanelMain.Controls.Add(Me.ButtonFont)
        Me.PanelMain.Controls.Add(Me.ButtonConf)
        Me.PanelMain.Controls.Add(Me.Label11)
        Me.PanelMain.Controls.Add(Me.ButtonEnd)
        Me.PanelMain.Controls.Add(Me.ButtonRecv)
        Me.PanelMain.Location = New System.Drawing.Point(0, 0)
        Me.PanelMain.Name = "PanelMain"
        Me.PanelMain.Size = New System.Drawing.Size(624, 368)
        Me.PanelMain.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LabelMsg6)
        Me.GroupBox5.Controls.Add(Me.LabelMsg5)
        Me.GroupBox5.Controls.Add(Me.LabelMsg4)
        Me.GroupBox5.Controls.Add(Me.LabelMsg3)
        Me.GroupBox5.Controls.Add(Me.LabelMsg2)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(12, 36)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(604, 248)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "閲覧者の方へ"
        '
        'LabelMsg6
        '
        Me.LabelMsg6.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelMsg6.Location = New System.Drawing.Point(16, 184)
        Me.LabelMsg6.Name = "LabelMsg6"
        Me.LabelMsg6.Size = New System.Drawing.Size(564, 20)
        Me.LabelMsg6.TabIndex = 5
        Me.LabelMsg6.Text = "メッセージ"
        '
        'LabelMsg5
        '
        Me.LabelMsg5.Location = New System.Drawing.Point(16, 152)
        Me.LabelMsg5.Name = "LabelMsg5"
        Me.LabelMsg5.Size = New System.Drawing.Size(564, 28)
        Me.LabelMsg5.TabIndex = 4
        Me.LabelMsg5.Text = "現在のスクロール設定："
        '
        'LabelMsg4
        '
        Me.LabelMsg4.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelMsg4.Location = New System.Drawing.Point(16, 96)
        Me.LabelMsg4.Name = "LabelMsg4"
        Me.LabelMsg4.Size = New System.Drawing.Size(564, 20)
        Me.LabelMsg4.TabIndex = 3
        Me.LabelMsg4.Text = "メッセージ"
        '
        'LabelMsg3
        '
        Me.LabelMsg3.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelMsg3.Location = New System.Drawing.Point(16, 72)
        Me.LabelMsg3.Name = "LabelMsg3"
        Me.LabelMsg3.Size = New System.Drawing.Size(564, 20)
        Me.LabelMsg3.TabIndex = 2
        Me.LabelMsg3.Text = "メッセージ"
        '
        'LabelMsg2
        '
        Me.LabelMsg2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelMsg2.Location = New System.Drawing.Point(16, 40)
        Me.LabelMsg2.Name = "LabelMsg2"
        Me.LabelMsg2.Size = New System.Drawing.Size(564, 28)
        Me.LabelMsg2.TabIndex = 1
        Me.LabelMsg2.Text = "メッセージ"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 216)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(446, 24)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "設定の変更は、受信環境設定で行って下さい"
        '
        'ButtonFont
        '
        Me.ButtonFont.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonFont.Location = New System.Drawing.Point(440, 288)
        Me.ButtonFont.Name = "ButtonFont"
        Me.ButtonFont.Size = New System.Drawing.Size(172, 36)
        Me.ButtonFont.TabIndex = 4
        Me.ButtonFont.Text = "フォントとデータ"
        Me.ButtonFont.UseVisualStyleBackColor = True
        '
        'ButtonConf
        '
        Me.ButtonConf.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonConf.Location = New System.Drawing.Point(268, 288)
        Me.ButtonConf.Name = "ButtonConf"
        Me.ButtonConf.Size = New System.Drawing.Size(172, 36)
        Me.ButtonConf.TabIndex = 3
        Me.ButtonConf.Text = "受信環境設定"
        Me.ButtonConf.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(4, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(616, 28)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "ノートリンク"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelRecv
        '
        Me.PanelRecv.Controls.Add(Me.TextBoxRecv)
        Me.PanelRecv.Location = New System.Drawing.Point(624, 0)
        Me.PanelRecv.Name = "PanelRecv"
        Me.PanelRecv.Size = New System.Drawing.Size(624, 368)
        Me.PanelRecv.TabIndex = 3
        '
        'PanelFont
        '
        Me.PanelFont.Controls.Add(Me.GroupBox1)
        Me.PanelFont.Controls.Add(Me.ButtonFontCancel)
        Me.PanelFont.Controls.Add(Me.ButtonFontOk)
        Me.PanelFont.Controls.Add(Me.GroupBox3)
        Me.PanelFont.Controls.Add(Me.Label5)
        Me.PanelFont.Location = New System.Drawing.Point(624, 368)
        Me.PanelFont.Name = "PanelFont"
        Me.PanelFont.Size = New System.Drawing.Size(624, 368)
        Me.PanelFont.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonRef)
        Me.GroupBox1.Controls.Add(Me.TextBoxSavePath)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSavePos)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 220)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(604, 104)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "データの保存場所"
        '
        'ButtonRef
        '
        Me.ButtonRef.Location = New System.Drawing.Point(516, 60)
        Me.ButtonRef.Name = "ButtonRef"
        Me.ButtonRef.Size = New System.Drawing.Size(80, 36)
        Me.ButtonRef.TabIndex = 2
        Me.ButtonRef.Text = "参照"
        Me.ButtonRef.UseVisualStyleBackColor = True
        '
        'TextBoxSavePath
        '
        Me.TextBoxSavePath.Location = New System.Drawing.Point(16, 64)
        Me.TextBoxSavePath.Name = "TextBoxSavePath"
        Me.TextBoxSavePath.Size = New System.Drawing.Size(496, 31)
        Me.TextBoxSavePath.TabIndex = 1
        '
        'CheckBoxSavePos
        '
        Me.CheckBoxSavePos.AutoSize = True
        Me.CheckBoxSavePos.Location = New System.Drawing.Point(16, 32)
        Me.CheckBoxSavePos.Name = "CheckBoxSavePos"
        Me.CheckBoxSavePos.Size = New System.Drawing.Size(319, 28)
        Me.CheckBoxSavePos.TabIndex = 0
        Me.CheckBoxSavePos.Text = "このパソコンにデータを保存する"
        Me.CheckBoxSavePos.UseVisualStyleBackColor = True
        '
        'ButtonFontCancel
        '
        Me.ButtonFontCancel.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonFontCancel.Location = New System.Drawing.Point(492, 328)
        Me.ButtonFontCancel.Name = "ButtonFontCancel"
        Me.ButtonFontCancel.Size = New System.Drawing.Size(120, 36)
        Me.ButtonFontCancel.TabIndex = 4
        Me.ButtonFontCancel.Text = "キャンセル"
        Me.ButtonFontCancel.UseVisualStyleBackColor = True
        '
        'ButtonFontOk
        '
        Me.ButtonFontOk.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonFontOk.Location = New System.Drawing.Point(412, 328)
        Me.ButtonFontOk.Name = "ButtonFontOk"
        Me.ButtonFontOk.Size = New System.Drawing.Size(80, 36)
        Me.ButtonFontOk.TabIndex = 3
        Me.ButtonFontOk.Text = "ＯＫ"
        Me.ButtonFontOk.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextBoxFontTest)
        Me.GroupBox3.Controls.Add(Me.ComboBoxFontSize)
        Me.GroupBox3.Controls.Add(Me.ComboBoxFontName)
        Me.GroupBox3.Controls.Add(Me.ComboBoxBackColor)
        Me.GroupBox3.Controls.Add(Me.ComboBoxFontColor)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(604, 180)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "フォント設定"
        '
        'TextBoxFontTest
        '
        Me.TextBoxFontTest.Location = New System.Drawing.Point(16, 64)
        Me.TextBoxFontTest.Multiline = True
        Me.TextBoxFontTest.Name = "TextBoxFontTest"
        Me.TextBoxFontTest.Size = New System.Drawing.Size(584, 112)
        Me.TextBoxFontTest.TabIndex = 8
        Me.TextBoxFontTest.Text = "あいう123"
        '
        'ComboBoxFontSize
        '
        Me.ComboBoxFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFontSize.FormattingEnabled = True
        Me.ComboBoxFontSize.Location = New System.Drawing.Point(544, 28)
        Me.ComboBoxFontSize.Name = "ComboBoxFontSize"
        Me.ComboBoxFontSize.Size = New System.Drawing.Size(52, 32)
        Me.ComboBoxFontSize.TabIndex = 7
        '
        'ComboBoxFontName
        '
        Me.ComboBoxFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFontName.FormattingEnabled = True
        Me.ComboBoxFontName.Location = New System.Drawing.Point(76, 28)
        Me.ComboBoxFontName.Name = "ComboBoxFontName"
        Me.ComboBoxFontName.Size = New System.Drawing.Size(172, 32)
        Me.ComboBoxFontName.TabIndex = 1
        '
        'ComboBoxBackColor
        '
        Me.ComboBoxBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBackColor.FormattingEnabled = True
        Me.ComboBoxBackColor.Location = New System.Drawing.Point(424, 28)
        Me.ComboBoxBackColor.Name = "ComboBoxBackColor"
        Me.ComboBoxBackColor.Size = New System.Drawing.Size(48, 32)
        Me.ComboBoxBackColor.TabIndex = 5
        '
        'ComboBoxFontColor
        '
        Me.ComboBoxFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFontColor.FormattingEnabled = True
        Me.ComboBoxFontColor.Location = New System.Drawing.Point(312, 28)
        Me.ComboBoxFontColor.Name = "ComboBoxFontColor"
        Me.ComboBoxFontColor.Size = New System.Drawing.Size(48, 32)
        Me.ComboBoxFontColor.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(476, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 24)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "サイズ"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(364, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 24)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "背景"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(252, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 24)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "文字"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 24)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "名前"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(616, 28)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "フォントとデータ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonRecvWinReset
        '
        Me.ButtonRecvWinReset.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonRecvWinReset.Location = New System.Drawing.Point(16, 328)
        Me.ButtonRecvWinReset.Name = "ButtonRecvWinReset"
        Me.ButtonRecvWinReset.Size = New System.Drawing.Size(280, 36)
        Me.ButtonRecvWinReset.TabIndex = 3
        Me.ButtonRecvWinReset.Text = "受信ウィンドウサイズリセット"
        Me.ButtonRecvWinReset.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.RadioCursorPos)
        Me.GroupBox4.Controls.Add(Me.RadioAutoScroll)
        Me.GroupBox4.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 124)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(604, 136)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "スクロール設定"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(32, 104)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(440, 19)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "読み上げソフトを使用されるときは、こちらを選択して下さい"
        '
        'RadioCursorPos
        '
        Me.RadioCursorPos.AutoSize = True
        Me.RadioCursorPos.Location = New System.Drawing.Point(16, 68)
        Me.RadioCursorPos.Name = "RadioCursorPos"
        Me.RadioCursorPos.Size = New System.Drawing.Size(491, 28)
        Me.RadioCursorPos.TabIndex = 1
        Me.RadioCursorPos.TabStop = True
        Me.RadioCursorPos.Text = "常にカーソル位置を表示し、自動スクロールしない"
        Me.RadioCursorPos.UseVisualStyleBackColor = True
        '
        'RadioAutoScroll
        '
        Me.RadioAutoScroll.AutoSize = True
        Me.RadioAutoScroll.Location = New System.Drawing.Point(16, 32)
        Me.RadioAutoScroll.Name = "RadioAutoScroll"
        Me.RadioAutoScroll.Size = New System.Drawing.Size(471, 28)
        Me.RadioAutoScroll.TabIndex = 0
        Me.RadioAutoScroll.TabStop = True
        Me.RadioAutoScroll.Text = "最新行は最下段に表示し、自動スクロールする"
        Me.RadioAutoScroll.UseVisualStyleBackColor = True
        '
        'PanelConf
        '
        Me.PanelConf.Controls.Add(Me.ButtonRecvWinReset)
        Me.PanelConf.Controls.Add(Me.ButtonConfCancel)
        Me.PanelConf.Controls.Add(Me.ButtonConfOk)
        Me.PanelConf.Controls.Add(Me.Label4)
        Me.PanelConf.Controls.Add(Me.GroupBox4)
        Me.PanelConf.Controls.Add(Me.GroupBox2)
        Me.PanelConf.Location = New System.Drawing.Point(0, 368)
        Me.PanelConf.Name = "PanelConf"
        Me.PanelConf.Size = New System.Drawing.Size(624, 368)
        Me.PanelConf.TabIndex = 1
        '
        'ButtonConfCancel
        '
        Me.ButtonConfCancel.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonConfCancel.Location = New System.Drawing.Point(492, 328)
        Me.ButtonConfCancel.Name = "ButtonConfCancel"
        Me.ButtonConfCancel.Size = New System.Drawing.Size(120, 36)
        Me.ButtonConfCancel.TabIndex = 5
        Me.ButtonConfCancel.Text = "キャンセル"
        Me.ButtonConfCancel.UseVisualStyleBackColor = True
        '
        'ButtonConfOk
        '
        Me.ButtonConfOk.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonConfOk.Location = New System.Drawing.Point(412, 328)
        Me.ButtonConfOk.Name = "ButtonConfOk"
        Me.ButtonConfOk.Size = New System.Drawing.Size(80, 36)
        Me.ButtonConfOk.TabIndex = 4
        Me.ButtonConfOk.Text = "ＯＫ"
        Me.ButtonConfOk.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(616, 28)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "受信環境設定"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBoxChannel)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.ComboBoxGroup)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 36)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(604, 84)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "受信設定"
        '
        'ComboBoxChannel
        '
        Me.ComboBoxChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxChannel.FormattingEnabled = True
        Me.ComboBoxChannel.Location = New System.Drawing.Point(288, 40)
        Me.ComboBoxChannel.Name = "ComboBoxChannel"
        Me.ComboBoxChannel.Size = New System.Drawing.Size(64, 32)
        Me.ComboBoxChannel.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(180, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 24)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "チャンネル"
        '
        'ComboBoxGroup
        '
        Me.ComboBoxGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGroup.FormattingEnabled = True
        Me.ComboBoxGroup.Location = New System.Drawing.Point(104, 40)
        Me.ComboBoxGroup.Name = "ComboBoxGroup"
        Me.ComboBoxGroup.Size = New System.Drawing.Size(64, 32)
        Me.ComboBoxGroup.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "入力班"
        '
        'FrmNoteLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1254, 743)
        Me.Controls.Add(Me.PanelConf)
        Me.Controls.Add(Me.PanelFont)
        Me.Controls.Add(Me.PanelRecv)
        Me.Controls.Add(Me.PanelMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmNoteLink"
        Me.Text = "ノートリンク"
        Me.PanelMain.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.PanelRecv.ResumeLayout(False)
        Me.PanelRecv.PerformLayout()
        Me.PanelFont.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.PanelConf.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonRecv As System.Windows.Forms.Button
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents TextBoxRecv As System.Windows.Forms.TextBox
    Friend WithEvents PanelMain As System.Windows.Forms.Panel
    Friend WithEvents PanelRecv As System.Windows.Forms.Panel
    Friend WithEvents PanelFont As System.Windows.Forms.Panel
    Friend WithEvents PanelConf As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RadioCursorPos As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAutoScroll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxChannel As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonRef As System.Windows.Forms.Button
    Friend WithEvents TextBoxSavePath As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxSavePos As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonFont As System.Windows.Forms.Button
    Friend WithEvents ButtonConf As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ButtonConfOk As System.Windows.Forms.Button
    Friend WithEvents ButtonConfCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonFontCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonFontOk As System.Windows.Forms.Button
    Friend WithEvents ComboBoxFontColor As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFontName As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxBackColor As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelMsg3 As System.Windows.Forms.Label
    Friend WithEvents LabelMsg2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LabelMsg4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFontTest As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRecvWinReset As System.Windows.Forms.Button
    Friend WithEvents LabelMsg6 As System.Windows.Forms.Label
    Friend WithEvents LabelMsg5 As System.Windows.Forms.Label

End Class
