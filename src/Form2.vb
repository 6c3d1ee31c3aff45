' Form2 is a Windows Forms window: it declares the menu, buttons, list boxes, grid, check box,
' progress bar and labels, and holds the window's shared state in form-level fields. All of this
' state lives as long as the form instance. The constructor runs InitializeComponent, which
' creates the controls and attaches their events. The Dispose override releases the designer
' component container before the base form cleans up its own window and children.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure MyBase.Dispose still runs if disposing the component
        ' container throws, so the window handle is always released.
        Try
            ' When disposing is False, the call comes from the finalizer, and other managed
            ' objects must not be touched. The components field stays Nothing when the designer
            ' added no non-visual components, so the check prevents a null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler bound with a Handles clause stays
    ''' attached to whichever control is stored in the field. Reassigning a field moves those
    ''' handlers to the new control.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents BackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents QSLrcvdMarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromHamlogHdbToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditQSLRcvdMarkcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents DsipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchOKhdbcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchNGArchivecsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeedupdatehdbcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchresultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents TESTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TEST2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The form's top, left, height and width are held as strings, so they must be converted to
    ''' numbers before they are applied to the form's bounds.
    ''' </summary>
    Dim Form2_Top As String
    Dim Form2_Left As String
    Dim Form2_Height As String
    Dim Form2_Width As String

    ''' <summary>
    ''' Starts at 0 for every new Form2 instance. The other flags without an initializer also start
    ''' at 0.
    ''' </summary>
    Dim Form2_disp_flag As Integer = 0
    Dim ffp As Integer
    Dim ffp1 As Integer
    Dim ffp2 As Integer
    Dim need_update_hdb_flag As Long = 0
    Dim match_NG_check_flag As Integer
    Dim mm_tmp As String
    Dim mm_buf As String
    Dim Hamlog_tmp1_rec As Integer
    ''' <summary>
    ''' Visual Basic array bounds are upper indices, so (100, 6) gives 101 rows by 7 columns,
    ''' indexed 0 to 100 and 0 to 6.
    ''' </summary>
    Dim Archive_csv2_ary(100, 6) As String
    Dim Hamlog_tmp2_ary(100, 9) As String
    Dim Hamlog_tmp1_ary(100, 9) As String
    ''' <summary>
    ''' By the same rule this array holds 201 rows by 6 columns.
    ''' </summary>
    Dim Match_NG_Archive_csv2_ary(200, 5) As String
    Dim Hamlog_tmp2_ary_rec As Integer
    Dim h_find_flag As Integer = 0
    Dim CheckBox2_flag As Integer
    Dim read_hdb_recno As Integer
    ''' <summary>
    ''' Holds 11 strings, indexed 0 to 10.
    ''' </summary>
    Dim msg_ary(10) As String
    Dim msg As String
    Dim jj As Integer
    Dim match_OK_flag As Long
    Dim find_flag As Long
    Dim thw_mae_val As Long
    Dim thw_ato_val As Long
    Dim Archive_val As Long
    Dim yy2_to_yy4 As String

    Dim ii_fp As Integer
    Dim i_fp As Integer
    ''' <summary>
    ''' DateTime fields hold DateTime.MinValue until they are assigned. Subtracting two DateTime
    ''' values gives a TimeSpan such as duration1.
    ''' </summary>
    Dim start1 As DateTime
    Dim end1 As DateTime
    Dim duration1 As TimeSpan

    ''' <summary>
    ''' Built once, when the form is created, as a string of exactly 20 space characters.
    ''' </summary>
    Dim repeatedString As String = New String(" "c, 20)
    ''' <summary>
    ''' These lists are created empty along with the form, so calling Add or Count on them works
    ''' before anything is loaded.
    ''' </summary>
    Dim Hamlog_tmp1_ary_0 As New List(Of String)
    Dim Hamlog_tmp1_ary_1 As New List(Of String)
    Dim Hamlog_tmp1_ary_2 As New List(Of String)
    Dim Hamlog_tmp1_ary_3 As New List(Of String)
    Dim Hamlog_tmp1_ary_4 As New List(Of String)
    Dim Hamlog_tmp1_ary_5 As New List(Of String)
    Dim Hamlog_tmp1_ary_6 As New List(Of String)
    Dim Hamlog_tmp1_ary_7 As New List(Of String)


    Dim Hamlog_tmp2_ary_0 As New List(Of String)
    Dim Hamlog_tmp2_ary_1 As New List(Of String)
    Dim Hamlog_tmp2_ary_2 As New List(Of String)
    Dim Hamlog_tmp2_ary_3 As New List(Of String)
    Dim Hamlog_tmp2_ary_4 As New List(Of String)
    Dim Hamlog_tmp2_ary_5 As New List(Of String)
    Dim Hamlog_tmp2_ary_6 As New List(Of String)
    Dim Hamlog_tmp2_ary_7 As New List(Of String)

    Dim Match_NG_fp As Integer
    Dim Match_OK_fp As Integer

    ''' <summary>
    ''' The OK and NG lists also start empty with each new form instance.
    ''' </summary>
    Dim Match_NG_ary_1 As New List(Of String)
    Dim Match_OK_ary_0 As New List(Of String)
    Dim Match_NG_ary_0 As New List(Of String)
    Dim Match_OK_ary_1 As New List(Of String)
    Dim Match_NG_ary_2 As New List(Of String)
    Dim Match_OK_ary_2 As New List(Of String)

    Dim foundIndex As Integer
    Dim searchWord As String
    Dim ffpp As Integer
    Dim foundIndex2 As Integer
    Dim searchWord2 As String
    Dim ffpp2 As Integer
    Dim foundIndex3 As Integer
    Dim searchWord3 As String
    Dim ffpp3 As Integer

    Dim match_ng_str As String
    Dim job_fp As Integer
    Dim duration1_str As String

    ''' <summary>
    ''' InitializeComponent must run first, because every control field is Nothing until it is
    ''' called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
