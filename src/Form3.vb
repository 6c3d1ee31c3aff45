' Declares the form's controls and its form-level state. The constructor builds the control tree,
' and Dispose releases the designer's component container before the base form cleans up. The
' controls are declared WithEvents, so handlers elsewhere in the class that use Handles clauses
' are attached to whatever object each field holds. The plain Dim fields below are private to the
' class and shared by every part of it, including its other partial declarations.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because every control field stays Nothing until it
    ''' creates and assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' When disposing is False (the finalizer path), managed objects are left alone.
            ' components can also be Nothing when the designer has added nothing to the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call runs after the container is cleared and releases the form's own handle
            ' and child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a different object to a WithEvents field detaches the Handles-based handlers from
    ''' the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents BackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectorsaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectorOldNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YYMMHTMGetToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnlyAddhtmGetToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeArchiveCsvToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DispArchiveCsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThumbnailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handlers can touch these
    ''' controls directly but block the form while they run.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DispToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchOKhdbcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchNGArchivecsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ALLHDBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnlyCallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip4 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip3 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip5 As System.Windows.Forms.ToolTip
    Friend WithEvents NewaddyymmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents DispJPGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DispJPGMigiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DispJPGShitaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TuikacolorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents JPGDLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so reading it into an Integer field needs a conversion.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents DL3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DL10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DL50ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DL100ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DL500ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DL1000ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TuikaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents GotJPGMarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents TESTToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Class-level Dim declares a Private field. Integer fields start at 0 and String fields at
    ''' Nothing until code assigns them.
    ''' </summary>
    Dim skip_fp As Integer
    Dim skip_str_ary As New List(Of String)
    Dim skip_msg As String
    Dim np As Integer

    ''' <summary>
    ''' The explicit 0 matches the default an Integer already gets, so these three start at zero
    ''' either way.
    ''' </summary>
    Dim java_fp_0 As Integer = 0
    Dim mail_fp As Integer = 0
    Dim lotw_fp As Integer = 0

    Dim call_adi As String
    Dim date_adi As String
    Dim time_adi As String
    Dim band_adi As String
    Dim mode_adi As String
    Dim entity_name As String
    Dim sent_adi As String
    Dim comment_adi As String
    Dim ag_adi As String
    Dim jpg_str As String
    Dim cfm_str As String
    Dim URL As String
    Dim web_flag As Integer
    Dim ret As Integer
    Dim jpg_fp As Integer
    Dim disp_csv_flag As Integer
    Dim jp As Integer
    Dim kp As Integer
    Dim DataGridView2_disp_flag As Integer
    ''' <summary>
    ''' A Uri field starts as Nothing and has to be constructed before its members are read.
    ''' </summary>
    Dim myUrl As Uri
    Dim now_time1 As String
    Dim now_time2 As String

    Dim old_0 As String
    Dim old_1 As String
    Dim old_2 As String

    Dim now_0 As String
    Dim now_1 As String
    Dim now_2 As String

    Dim new_0 As String
    Dim new_1 As String
    Dim new_2 As String

    ''' <summary>
    ''' Bounds are inclusive, so (2050, 3) gives 2051 rows by 4 columns, indices 0 to 2050 and 0 to
    ''' 3. Writing row 2051 raises IndexOutOfRangeException. Each array sits next to a Long field
    ''' with the same prefix.
    ''' </summary>
    Dim year_month_ary_old(2050, 3) As String
    Dim year_month_ary_old_rec As Long
    Dim year_month_ary_now(2050, 3) As String
    Dim year_month_ary_now_rec As Long
    Dim year_month_ary_new(2050, 3) As String
    Dim year_month_ary_new_rec As Long
    Dim year_month_ary(2050, 3) As String
    Dim year_month_ary_rec As Long
    Dim check_yymm As String
    Dim new_add_yymm As String
    ''' <summary>
    ''' The upper bound 9000 gives 9001 slots, indices 0 through 9000.
    ''' </summary>
    Dim new_add_Archive_Selector_csv_ary(9000) As String
    Dim new_add_Archive_Selector_csv_ary_rec As Long
    Dim new_add_Archive_Selector_csv_flag As Integer
    ''' <summary>
    ''' Eleven slots, indices 0 through 10.
    ''' </summary>
    Dim msg_ary(10) As String
    Dim msg As String

    ''' <summary>
    ''' DateTime fields default to DateTime.MinValue and Single fields to 0 until assigned.
    ''' </summary>
    Dim sTime10 As DateTime
    Dim sTime11 As Single
    Dim eTime10 As DateTime
    Dim eTime11 As Single
    Dim spp0 As String
    Dim spp2 As String
    Dim spp3 As Integer
    Dim spp4 As Integer

    ''' <summary>
    ''' Position and size are held as String, so they must be converted to Integer before being
    ''' applied to Top, Left, Height or Width. Conversion fails on Nothing or on non-numeric text.
    ''' </summary>
    Dim Form3_Top As String
    Dim Form3_Left As String
    Dim Form3_Height As String
    Dim Form3_Width As String
    ''' <summary>
    ''' Starts at 0 on each new instance of the form.
    ''' </summary>
    Dim Form3_disp_flag As Integer = 0
    Dim need_got_jpg_rec As Integer

End Class
