Partial Public Class Form2

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.BackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QSLrcvdMarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FromHamlogHdbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditQSLRcvdMarkcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DsipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchOKhdbcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchNGArchivecsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NeedupdatehdbcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchresultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TESTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TEST2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.ListBox3 = New System.Windows.Forms.ListBox
        Me.ListBox4 = New System.Windows.Forms.ListBox
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackToolStripMenuItem, Me.QSLrcvdMarkToolStripMenuItem, Me.DsipToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.BackToolStripMenuItem.Name = "BackToolStripMenuItem"
        Me.BackToolStripMenuItem.Text = "戻る"
        Me.QSLrcvdMarkToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromHamlogHdbToolStripMenuItem, Me.EditQSLRcvdMarkcsvToolStripMenuItem})
        Me.QSLrcvdMarkToolStripMenuItem.Name = "QSLrcvdMarkToolStripMenuItem"
        Me.QSLrcvdMarkToolStripMenuItem.Text = "QSL Mark"
        Me.FromHamlogHdbToolStripMenuItem.Name = "FromHamlogHdbToolStripMenuItem"
        Me.FromHamlogHdbToolStripMenuItem.Text = "Hamlog.hdb より取得"
        Me.EditQSLRcvdMarkcsvToolStripMenuItem.Name = "EditQSLRcvdMarkcsvToolStripMenuItem"
        Me.EditQSLRcvdMarkcsvToolStripMenuItem.Text = "ＱＳＬ受領マークの編集"
        Me.DsipToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MatchOKhdbcsvToolStripMenuItem, Me.MatchNGArchivecsvToolStripMenuItem, Me.NeedupdatehdbcsvToolStripMenuItem, Me.MatchresultToolStripMenuItem})
        Me.DsipToolStripMenuItem.Name = "DsipToolStripMenuItem"
        Me.DsipToolStripMenuItem.Text = "Disp"
        Me.MatchOKhdbcsvToolStripMenuItem.Name = "MatchOKhdbcsvToolStripMenuItem"
        Me.MatchOKhdbcsvToolStripMenuItem.Text = "Match_OK_hdb.csv"
        Me.MatchNGArchivecsvToolStripMenuItem.Name = "MatchNGArchivecsvToolStripMenuItem"
        Me.MatchNGArchivecsvToolStripMenuItem.Text = "Match_NG_Archive.csv"
        Me.NeedupdatehdbcsvToolStripMenuItem.Name = "NeedupdatehdbcsvToolStripMenuItem"
        Me.NeedupdatehdbcsvToolStripMenuItem.Text = "need_update_hdb.csv"
        Me.MatchresultToolStripMenuItem.Name = "MatchresultToolStripMenuItem"
        Me.MatchresultToolStripMenuItem.Text = "Match result"
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Text = "Edit"
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TESTToolStripMenuItem, Me.TEST2ToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Text = "Tool"
        Me.ToolToolStripMenuItem.Visible = False
        Me.TESTToolStripMenuItem.Name = "TESTToolStripMenuItem"
        Me.TESTToolStripMenuItem.Text = "TEST"
        Me.TESTToolStripMenuItem.Visible = False
        Me.TEST2ToolStripMenuItem.Name = "TEST2ToolStripMenuItem"
        Me.TEST2ToolStripMenuItem.Text = "TEST2"
        Me.TEST2ToolStripMenuItem.Visible = False
        '
        'Buttons
        '
        Me.Button12.Location = New System.Drawing.Point(12, 30)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(90, 28)
        Me.Button12.TabIndex = 1
        Me.Button12.Text = "read hdb"
        Me.Button14.Location = New System.Drawing.Point(108, 30)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(90, 28)
        Me.Button14.TabIndex = 2
        Me.Button14.Text = "照合"
        Me.Button7.Location = New System.Drawing.Point(204, 30)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(90, 28)
        Me.Button7.TabIndex = 3
        Me.Button7.Text = "CFM 検索"
        Me.Button8.Location = New System.Drawing.Point(300, 30)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(90, 28)
        Me.Button8.TabIndex = 4
        Me.Button8.Text = "hdb 更新"
        Me.Button10.Location = New System.Drawing.Point(396, 30)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(20, 28)
        Me.Button10.TabIndex = 5
        Me.Button10.Visible = False
        Me.Button1.Location = New System.Drawing.Point(420, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 28)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Match NG check"
        Me.Button2.Location = New System.Drawing.Point(546, 30)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(120, 28)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Match NG check"
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(680, 36)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabIndex = 8
        Me.CheckBox2.Text = "照合中は表示を止める"
        '
        'Labels
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 66)
        Me.Label1.Name = "Label1"
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(160, 66)
        Me.Label4.Name = "Label4"
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(420, 66)
        Me.Label5.Name = "Label5"
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 82)
        Me.Label6.Name = "Label6"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(160, 82)
        Me.Label7.Name = "Label7"
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(420, 82)
        Me.Label8.Name = "Label8"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.Location = New System.Drawing.Point(12, 100)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(960, 430)
        Me.DataGridView1.TabIndex = 9
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 540)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(960, 12)
        Me.ProgressBar1.Visible = False
        '
        'ListBox1 - ListBox4: work lists, not shown
        '
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Visible = False
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Visible = False
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Visible = False
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Visible = False
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 561)
        Me.Controls.Add(Me.ListBox4)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form2"
        Me.Text = "Form2"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
