<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.WebBrowser1 = New WebBrowser()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JPGAddspaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopytoHamlogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JPGBUNRUIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeNameJPGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogInHtmlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JPGREMAMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpLoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DispJPGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DispJPGMigiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DispJPGShitaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckhdbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetaCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(268, 37)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Archive の処理"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(126, 37)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(60, 23)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "LogIn"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(192, 37)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(60, 23)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "LogOut"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 75)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(661, 411)
        Me.WebBrowser1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(533, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Label1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem, Me.ConfigToolStripMenuItem, Me.HelpToolStripMenuItem, Me.ToolToolStripMenuItem, Me.LogInHtmlToolStripMenuItem, Me.JPGREMAMEToolStripMenuItem, Me.UpLoadToolStripMenuItem, Me.DispJPGToolStripMenuItem, Me.CheckhdbToolStripMenuItem, Me.DetaCheckToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.ExitToolStripMenuItem.Text = "終了"
        '
        'ConfigToolStripMenuItem
        '
        Me.ConfigToolStripMenuItem.Name = "ConfigToolStripMenuItem"
        Me.ConfigToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.ConfigToolStripMenuItem.Text = "設定"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JPGAddspaceToolStripMenuItem, Me.CopytoHamlogToolStripMenuItem, Me.JPGBUNRUIToolStripMenuItem, Me.ChangeNameJPGToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.ToolToolStripMenuItem.Text = "Ｔｏｏｌ"
        Me.ToolToolStripMenuItem.Visible = False
        '
        'JPGAddspaceToolStripMenuItem
        '
        Me.JPGAddspaceToolStripMenuItem.Name = "JPGAddspaceToolStripMenuItem"
        Me.JPGAddspaceToolStripMenuItem.Size = New System.Drawing.Size(401, 22)
        Me.JPGAddspaceToolStripMenuItem.Text = "ＪＰＧ画像のコールサインの桁数が７文字未満は アンダーバーを追加"
        '
        'CopytoHamlogToolStripMenuItem
        '
        Me.CopytoHamlogToolStripMenuItem.Name = "CopytoHamlogToolStripMenuItem"
        Me.CopytoHamlogToolStripMenuItem.Size = New System.Drawing.Size(401, 22)
        Me.CopytoHamlogToolStripMenuItem.Text = "ｊｐｇファイルを指定フォルダにコピー"
        '
        'JPGBUNRUIToolStripMenuItem
        '
        Me.JPGBUNRUIToolStripMenuItem.Name = "JPGBUNRUIToolStripMenuItem"
        Me.JPGBUNRUIToolStripMenuItem.Size = New System.Drawing.Size(401, 22)
        Me.JPGBUNRUIToolStripMenuItem.Text = "JPG_BUNRUI"
        '
        'ChangeNameJPGToolStripMenuItem
        '
        Me.ChangeNameJPGToolStripMenuItem.Name = "ChangeNameJPGToolStripMenuItem"
        Me.ChangeNameJPGToolStripMenuItem.Size = New System.Drawing.Size(401, 22)
        Me.ChangeNameJPGToolStripMenuItem.Text = "ｊｐｇのファイル名の - を _ に変更する"
        '
        'LogInHtmlToolStripMenuItem
        '
        Me.LogInHtmlToolStripMenuItem.Name = "LogInHtmlToolStripMenuItem"
        Me.LogInHtmlToolStripMenuItem.Size = New System.Drawing.Size(90, 20)
        Me.LogInHtmlToolStripMenuItem.Text = "ログイン先変更"
        '
        'JPGREMAMEToolStripMenuItem
        '
        Me.JPGREMAMEToolStripMenuItem.Name = "JPGREMAMEToolStripMenuItem"
        Me.JPGREMAMEToolStripMenuItem.Size = New System.Drawing.Size(125, 20)
        Me.JPGREMAMEToolStripMenuItem.Text = "JPGリネーム 旧 から 新"
        '
        'UpLoadToolStripMenuItem
        '
        Me.UpLoadToolStripMenuItem.Name = "UpLoadToolStripMenuItem"
        Me.UpLoadToolStripMenuItem.Size = New System.Drawing.Size(91, 20)
        Me.UpLoadToolStripMenuItem.Text = "ＵｐＬｏａｄ"
        '
        'DispJPGToolStripMenuItem
        '
        Me.DispJPGToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DispJPGMigiToolStripMenuItem, Me.DispJPGShitaToolStripMenuItem})
        Me.DispJPGToolStripMenuItem.Name = "DispJPGToolStripMenuItem"
        Me.DispJPGToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.DispJPGToolStripMenuItem.Text = "画像表示"
        '
        'DispJPGMigiToolStripMenuItem
        '
        Me.DispJPGMigiToolStripMenuItem.Name = "DispJPGMigiToolStripMenuItem"
        Me.DispJPGMigiToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DispJPGMigiToolStripMenuItem.Text = "画像　：　右側"
        '
        'DispJPGShitaToolStripMenuItem
        '
        Me.DispJPGShitaToolStripMenuItem.Name = "DispJPGShitaToolStripMenuItem"
        Me.DispJPGShitaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DispJPGShitaToolStripMenuItem.Text = "画像　：　下側"
        '
        'CheckhdbToolStripMenuItem
        '
        Me.CheckhdbToolStripMenuItem.Name = "CheckhdbToolStripMenuItem"
        Me.CheckhdbToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.CheckhdbToolStripMenuItem.Text = "Check_hdb"
        '
        'DetaCheckToolStripMenuItem
        '
        Me.DetaCheckToolStripMenuItem.Name = "DetaCheckToolStripMenuItem"
        Me.DetaCheckToolStripMenuItem.Size = New System.Drawing.Size(143, 20)
        Me.DetaCheckToolStripMenuItem.Text = "ｈｄｂ DateTime チェック"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(397, 37)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(130, 23)
        Me.Button5.TabIndex = 7
        Me.Button5.Text = "照 合 処 理"
        Me.ToolTip2.SetToolTip(Me.Button5, "該当コールサインのみの Hamlog.hdb にて照合処理を行う")
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(12, 37)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(93, 20)
        Me.ComboBox1.TabIndex = 11
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(658, 39)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(109, 16)
        Me.CheckBox1.TabIndex = 12
        Me.CheckBox1.Text = "error_log.txt 残す"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(495, 304)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 88)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 13
        Me.ListBox1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(604, 35)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(38, 23)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 500)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckhdbToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogInHtmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpLoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents DispJPGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DispJPGMigiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DispJPGShitaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JPGAddspaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents CopytoHamlogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JPGBUNRUIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetaCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ChangeNameJPGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JPGREMAMEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
