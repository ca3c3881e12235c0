Option Explicit On
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class youhua
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' ContextMenuStrip1 and ContextMenuStrip2 were created with Me.components, so they are
        ' disposed here along with the form.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This call sits outside the If, so the base form runs its own cleanup on both the
        ' disposing and the finalizer path, after the container has released the two menus.
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.粘贴 = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(101, 48)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripMenuItem1.Text = "粘贴"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripMenuItem2.Text = "删除"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.粘贴, Me.删除})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(101, 48)
        '
        '粘贴
        '
        Me.粘贴.Name = "粘贴"
        Me.粘贴.Size = New System.Drawing.Size(100, 22)
        Me.粘贴.Text = "粘贴"
        '
        '删除
        '
        Me.删除.Name = "删除"
        Me.删除.Size = New System.Drawing.Size(100, 22)
        Me.删除.Text = "删除"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(761, 52)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(231, 23)
        Me.TextBox29.TabIndex = 150
        Me.TextBox29.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button1.Location = New System.Drawing.Point(484, 70)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(179, 132)
        Me.Button1.TabIndex = 147
        Me.Button1.Text = "提前结束"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(855, 107)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(190, 23)
        Me.TextBox6.TabIndex = 158
        Me.TextBox6.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 60)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.Size = New System.Drawing.Size(466, 543)
        Me.DataGridView1.TabIndex = 160
        '
        'Column1
        '
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 300
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 12)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(500, 42)
        Me.ProgressBar1.TabIndex = 159
        '
        'youhua
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(714, 622)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ControlBox = False
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox29)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "youhua"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "优化计算运行中..."
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents lets event handlers declared with Handles bind to these fields, and assigning a
    ''' new object to one of them moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 粘贴 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Progress reporting and cancellation are both switched on in InitializeComponent, so
    ''' ReportProgress and CancelAsync can be called on this worker without raising
    ''' InvalidOperationException.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' TextBox29 and TextBox6 are created with Visible = False, so whatever text they hold is never
    ''' shown on the form.
    ''' </summary>
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Button1 is anchored to all four edges, so it grows and shrinks with the form in both
    ''' directions.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The grid has a single text column, Column1, 300 pixels wide with an empty header.
    ''' </summary>
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' InitializeComponent sets no Minimum or Maximum here, so the bar keeps the control's defaults
    ''' unless other code sets them.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' These class-level Dim fields are Private to youhua, and each form instance gets its own
    ''' copy, starting at the type's default value.
    ''' </summary>
    Dim zhuanhuanflag As Integer ' '-==1网内-==2网外
    Dim suibianfangfang As Single

    Dim zonghongflag As Integer
    Dim Control As Integer

    Dim strzuhe As String
    Dim dayinyema As Integer
    Dim dayintiaojie As Integer

    Dim jiashanghenxiao As Single
    Dim nono As Integer
    Dim xiaobianda As Integer
    Dim zuixiaobanchang As Single

    Dim yuliaozuihou As Integer
    Dim kudingzonghongflag As Integer
    Dim tingzhiyouhuaflag As Integer ';;;ding=已经停止计算

    Dim kkkkdayin As Integer 'winsowprint

    Dim stryn As String
    Dim pctheight As Integer 'tu()
    Dim pctwidth As Integer ' tu()
    Dim fangdajishu As Integer
    Dim liubianchang As Single
    Dim liubiankuan As Single
    Dim paiwanflag As Integer

    Dim paiwanflagsuoyou As Integer
    Dim banyuxuanzhanflag As String
    Dim flag As Integer
    Dim ypi As Integer
    Dim ypj As Integer

    Dim kuaishulin As Integer
    Dim kuaishu As Integer
    Dim xunhuan As Integer

    Dim langfei1 As Single
    Dim langfei2 As Single
    Dim langfei3 As Single
    Dim langfeizuihou As Single

    Dim cunbcai As bancai
    Dim zuihoushu1 As Integer
    Dim zuihoushu2 As Integer
    Dim zuihoushu3 As Integer
    Dim zuihoushu4 As Integer
    Dim zuihoushu5 As Integer
    Dim zuihaoyige As Single
    Dim zuihaoyige1 As Single
    Dim zuihaoyigeyu As Single
    Dim zuihaoyigezong As Single
    Dim fanzuidaliyonglv As Integer
    Dim zuihoushu1biao As Integer
    Dim zuihoushu2biao As Integer
    Dim zuihoushu3biao As Integer
    Dim zuihoushu4biao As Integer
    Dim zuihoushu5biao As Integer

    Dim zuihoushu6 As Integer
    Dim zuihoushu6biao As Integer
    Dim zuihoushu7 As Integer
    Dim zuihoushu7biao As Integer

    Dim zuihoushu21 As Integer
    Dim zuihoushu21biao As Integer
    Dim zuihoushu22 As Integer
    Dim zuihoushu22biao As Integer
    Dim zuihoushu23 As Integer
    Dim zuihoushu23biao As Integer

    Dim gaoorchaogao As Integer
    Dim chnpinflag As Integer
    Dim yuanpiandeflag As Integer
    Dim huizongdeflag As Integer
    Dim yuliaodeflag As Integer
    Dim jiesuflag As Integer

    Dim intchanpin As Integer
    Dim zuihou2flag As Integer
    Dim zongjianju As Single

    Dim zongxishu As Single
    Dim flagpxianding As Integer
    Dim bl1flag As Integer
    Dim cpinflag As Integer
    Dim gongcha As Single

    ''' <summary>
    ''' bl1 is declared without bounds, so it is Nothing until something ReDims it, and reading an
    ''' element before then throws.
    ''' </summary>
    Dim bl1() As bl
    Dim bl As bl
    Dim youxian() As Single

    Dim int111 As Integer
    Dim int222 As Integer
    Dim kuaisujisuan As Integer
    ''' <summary>
    ''' Arrays declared with (14) hold 15 elements, indices 0 to 14.
    ''' </summary>
    Dim sumarea(14) As Single
    ''' <summary>
    ''' Each of these fixed-size arrays is allocated once, when the instance is constructed, and has
    ''' the same 0 to 14 range as sumarea.
    ''' </summary>
    Dim sumzong(14) As Single
    Dim zonggongkuai(14) As Integer

    Dim sumarea1(14) As Single
    Dim sumzong1(14) As Single
    Dim zonggongkuai1(14) As Integer
    Dim bcaizong1(14) As Single
    Dim sumzong2(14) As Single
    Dim bcaizong2(14) As Single


    ''' <summary>
    ''' These three are single values, not arrays, unlike the 15-slot arrays beside them.
    ''' </summary>
    Dim bcaizong11 As Single
    Dim sumzong11 As Single
    Dim zonggongkuai11 As Integer

    Dim yong(14) As Single
    Dim bcaizong(14) As Single


    Dim zuihouyuchang As Single
    Dim sumzongpingfang As Single
    Dim bcaichang As Single
    Dim bcaiding As Single

    Dim zuihouyitiao As Single

    Dim zuihouge As Integer
    Dim zuihoushuliang As Integer

    Dim shoudongflag As Integer
    Dim shoudongmin As Single
    Dim shoudongmax As Single
    Dim moushiflag As Single
    Dim moushixishu As Single

    Dim zuihou1Ii As Integer
    Dim zuihou1Ij As Integer
    Dim zuihou1Im As Integer
    Dim zuihou1In As Integer
    Dim zuihou1Ikk As Integer
    Dim zuihou1Ishu1 As Integer
    Dim zuihou1Ibl1 As bl
    Dim zuihou1xunflag As Integer

    Dim zuihou1Inowbancai As bancai
    ''' <summary>
    ''' A bound of (4) gives five elements, indices 0 to 4.
    ''' </summary>
    Dim zuihou1Ilinshibancai(4) As bancai
    ''' <summary>
    ''' These hold 5009 elements, indices 0 to 5008.
    ''' </summary>
    Dim zuihou1Iyipaibengin2(5008) As ypbl
    ''' <summary>
    ''' This has the same 0 to 5008 range as zuihou1Iyipaibengin2, so the same index is valid in
    ''' both.
    ''' </summary>
    Dim zuihou1Iyipaibengin3(5008) As ypbl

    Dim zuihou1Imaxliyonglv As Single
    Dim zuihou1Iliyonglv As Single
    Dim zuihou1IjiX As Single
    Dim zuihou1IjiY As Single
    Dim zuihou1Isum As Single
    Dim zuihou1Ishuliang As Integer
    Dim zuihou1Ishuliang1 As Integer
    Dim zuihou1Iyu As Single
    Dim zuihou1Iyu1 As Single
    Dim zuihou1Ilinyouhualv As Single
    Dim zuihou1Izongkuaishu As Integer
    Dim zuihou1Ijianju As Integer
    Dim zuihou1Ikuaishu1 As Integer
    Dim zuihou1Ilangfei1 As Single
    Dim zuihou1Ilangfei2 As Single

    Dim zuihou1Iyouxian As Single

    ''' <summary>
    ''' The bound is the highest index, so these arrays hold 3, 3, 5, 5, 9, 9 and 17 elements in the
    ''' order declared.
    ''' </summary>
    Dim zuihou2ypyliao(2) As ypyuliao
    Dim zuihou4ypyliao(2) As ypyuliao
    Dim zuihou1ypyliao(4) As ypyuliao
    Dim zuihou1ypyliaolin(4) As ypyuliao
    Dim zuihouypyliao(8) As ypyuliao
    Dim zuihouypyliaolin(8) As ypyuliao
    Dim kaishiypyliaolin(16) As ypyuliao

    Dim yuliaoxianding As Single

    Dim tiaoshiyong As Single
    Dim zuihoucanshu1 As Single
    Dim zuihoucanshu2 As Single
    Dim zuihoucanshu3 As Single
    Dim zuihoucanshu4 As Single

    Dim intliao1 As Integer
    Dim intbcai1 As Integer

    ''' <summary>
    ''' Created together with the form, so the caller can read it from the same instance after the
    ''' run.
    ''' </summary>
    Public WithEvents myjieguo As youhuajieguo = New youhuajieguo()

    ''' <summary>
    ''' Field initializers, including the one that creates myjieguo, run before this body, and
    ''' InitializeComponent then builds the controls and the components container before the caller
    ''' gets the form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Fills bcai and yuliao from bcai1 and yuliao2, keeping only the entries whose yesno is the
    ''' string "True", in their original order. For example, if four boards are marked True, False,
    ''' True, True, then bcai(0..2) come from bcai1(0), bcai1(2) and bcai1(3), and bclei = 3.
    ''' </summary>
    Public Sub kaishi()
        ' Both calls come before the filtering below, so any values they leave in bclei and yulei
        ' are replaced by the counts computed there.
        Call chushihua()
        Call chushihua1()

        ' ReDim Preserve keeps the old contents, so slots at index bclei and above may still hold
        ' boards from an earlier run. Read only the first bclei entries. The size bclei1 + 1 is
        ' always enough, because at most bclei1 entries are copied.
        ReDim Preserve bcai(bclei1)
        ' As with bcai, sizing from yulei1 leaves one slot more than the loop can fill: yulei1 = 4
        ' gives indices 0 to 4, and at most 4 are copied.
        ReDim Preserve yuliao(yulei1)

        Dim i As Integer
        Dim int1 As Integer
        ' int1 is the next free slot in the target array. It grows only on a match, so it never
        ' passes i, and unmarked entries leave no gaps.
        int1 = 0
        ' bclei1 is used as a count here, so the loop covers indices 0 to bclei1 - 1.
        For i = 0 To bclei1 - 1
            ' yesno is compared as text, so any value other than exactly "True" leaves the entry
            ' out.
            If bcai1(i).yesno = "True" Then
                bcai(int1) = bcai1(i)
                int1 = int1 + 1
            End If
        Next
        ' This is zero when nothing is marked, and later code must not assume there is at least
        ' one board.
        bclei = int1

        ' Leftover pieces go through the same filter separately. int1 is reset so that the
        ' leftovers are packed from index 0.
        int1 = 0
        ' yulei1 is taken as the number of entries in yuliao2. When it is 0 the body never runs
        ' and yulei ends as 0. For example, yulei1 = 3 marked False, True, True gives yuliao(0) =
        ' yuliao2(1), yuliao(1) = yuliao2(2) and yulei = 2.
        For i = 0 To yulei1 - 1
            If yuliao2(i).yesno = "True" Then
                yuliao(int1) = yuliao2(i)
                int1 = int1 + 1
            End If
        Next
        ' Like bclei, this can be zero, and slots in yuliao past yulei may be stale.
        yulei = int1

    End Sub

End Class
