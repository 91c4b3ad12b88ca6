<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fmain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Fmain))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.Panel()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.M4 = New System.Windows.Forms.ListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.Panel()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.M2 = New System.Windows.Forms.ListBox()
        Me.M3 = New System.Windows.Forms.ListBox()
        Me.M1 = New System.Windows.Forms.ListBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.C12 = New System.Windows.Forms.CheckBox()
        Me.C3 = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.C4 = New System.Windows.Forms.CheckBox()
        Me.C1 = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CB1 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.C10 = New System.Windows.Forms.CheckBox()
        Me.C9 = New System.Windows.Forms.CheckBox()
        Me.C6 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.R3 = New System.Windows.Forms.RadioButton()
        Me.R2 = New System.Windows.Forms.RadioButton()
        Me.R1 = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CArtistImage = New System.Windows.Forms.CheckBox()
        Me.CYear = New System.Windows.Forms.CheckBox()
        Me.CLyrics = New System.Windows.Forms.CheckBox()
        Me.CAlbumArt = New System.Windows.Forms.CheckBox()
        Me.CTrackNum = New System.Windows.Forms.CheckBox()
        Me.CGen = New System.Windows.Forms.CheckBox()
        Me.CAlbum = New System.Windows.Forms.CheckBox()
        Me.CArtist = New System.Windows.Forms.CheckBox()
        Me.CTitle = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.C7 = New System.Windows.Forms.CheckBox()
        Me.C5 = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.T1 = New System.Windows.Forms.TrackBar()
        Me.T3 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.T2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.C11 = New System.Windows.Forms.CheckBox()
        Me.C8 = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Silver
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Frame2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Frame1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.M3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.M1)
        Me.SplitContainer1.Panel1MinSize = 235
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(434, 372)
        Me.SplitContainer1.SplitterDistance = 366
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        Me.ToolTip2.SetToolTip(Me.SplitContainer1, "이 부분을 더블클릭하거나 위로 드래그하면 설정탭이 나옵니다." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "깜박임을 정지시키려면 " & _
                "오른쪽 마우스 버튼으로 이 부분을 클릭하세요.")
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Button11)
        Me.Panel4.Controls.Add(Me.Button10)
        Me.Panel4.Controls.Add(Me.Label12)
        Me.Panel4.Location = New System.Drawing.Point(-1, 39)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(434, 72)
        Me.Panel4.TabIndex = 19
        Me.Panel4.Visible = False
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(219, 39)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(75, 23)
        Me.Button11.TabIndex = 2
        Me.Button11.Text = "아니오"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(138, 39)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(75, 23)
        Me.Button10.TabIndex = 1
        Me.Button10.Text = "예"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(-1, -1)
        Me.Label12.Margin = New System.Windows.Forms.Padding(7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(434, 43)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "N개의 파일에 태그를 입력하였습니다." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "태그 입력이 완료된 파일들을 목록에서 제거하시겠습니까?"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.ForeColor = System.Drawing.Color.Black
        Me.Panel2.Location = New System.Drawing.Point(-1, 342)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(434, 25)
        Me.Panel2.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(433, 22)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "윈도우 탐색기에서 음악 파일을 끌어오세요."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Location = New System.Drawing.Point(-1, -1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(434, 41)
        Me.Panel1.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 25)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "총 0개의 파일"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip2.SetToolTip(Me.Label3, "여기를 더블클릭하면 확장자 입력창이 나옵니다.")
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(139, 7)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(90, 26)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "목록 지우기"
        Me.ToolTip2.SetToolTip(Me.Button5, "모든 항목을 목록에서 제거합니다.")
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(235, 7)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(90, 26)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "항목 제거"
        Me.ToolTip2.SetToolTip(Me.Button4, "선택한 항목을 목록에서 제거합니다.")
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(331, 7)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(90, 26)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "작업 시작"
        Me.ToolTip2.SetToolTip(Me.Button3, "태그 입력을 시작합니다.")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Button8)
        Me.Frame2.Controls.Add(Me.Button9)
        Me.Frame2.Controls.Add(Me.M4)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.TextBox2)
        Me.Frame2.Controls.Add(Me.Button7)
        Me.Frame2.Location = New System.Drawing.Point(-1, 39)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(434, 304)
        Me.Frame2.TabIndex = 15
        Me.Frame2.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(343, 271)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(79, 26)
        Me.Button8.TabIndex = 12
        Me.Button8.Text = "취소"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(259, 271)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(78, 26)
        Me.Button9.TabIndex = 11
        Me.Button9.Text = "적용"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'M4
        '
        Me.M4.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.M4.FormattingEnabled = True
        Me.M4.HorizontalScrollbar = True
        Me.M4.IntegralHeight = False
        Me.M4.ItemHeight = 15
        Me.M4.Location = New System.Drawing.Point(12, 56)
        Me.M4.Name = "M4"
        Me.M4.Size = New System.Drawing.Size(410, 209)
        Me.M4.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(412, 14)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "파일명 : "
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(12, 28)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(325, 21)
        Me.TextBox2.TabIndex = 8
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(343, 26)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(79, 24)
        Me.Button7.TabIndex = 7
        Me.Button7.Text = "검색"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Button6)
        Me.Frame1.Controls.Add(Me.Button2)
        Me.Frame1.Controls.Add(Me.Button1)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.M2)
        Me.Frame1.Location = New System.Drawing.Point(-1, 39)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(434, 304)
        Me.Frame1.TabIndex = 10
        Me.Frame1.Visible = False
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(11, 271)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(78, 26)
        Me.Button6.TabIndex = 4
        Me.Button6.Text = "검색"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(343, 271)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(79, 26)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "스킵"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(260, 271)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 26)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "적용"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(410, 39)
        Me.Label2.TabIndex = 1
        '
        'M2
        '
        Me.M2.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.M2.FormattingEnabled = True
        Me.M2.HorizontalScrollbar = True
        Me.M2.IntegralHeight = False
        Me.M2.ItemHeight = 15
        Me.M2.Location = New System.Drawing.Point(12, 53)
        Me.M2.Name = "M2"
        Me.M2.Size = New System.Drawing.Size(410, 212)
        Me.M2.TabIndex = 0
        '
        'M3
        '
        Me.M3.AllowDrop = True
        Me.M3.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.M3.FormattingEnabled = True
        Me.M3.HorizontalScrollbar = True
        Me.M3.IntegralHeight = False
        Me.M3.ItemHeight = 15
        Me.M3.Location = New System.Drawing.Point(-1, 39)
        Me.M3.Name = "M3"
        Me.M3.Size = New System.Drawing.Size(434, 304)
        Me.M3.TabIndex = 13
        Me.M3.Visible = False
        '
        'M1
        '
        Me.M1.AllowDrop = True
        Me.M1.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.M1.FormattingEnabled = True
        Me.M1.HorizontalScrollbar = True
        Me.M1.IntegralHeight = False
        Me.M1.ItemHeight = 15
        Me.M1.Location = New System.Drawing.Point(-1, 39)
        Me.M1.Name = "M1"
        Me.M1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.M1.Size = New System.Drawing.Size(434, 304)
        Me.M1.TabIndex = 18
        Me.ToolTip2.SetToolTip(Me.M1, "윈도우 탐색기에서 음악 파일을 선택하여 여기로 끌어오세요." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "지원하는 파일 형식 - MP3, WMA, OGG," & _
                " FLAC, APE, M4A.")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(426, 123)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.C12)
        Me.TabPage1.Controls.Add(Me.C3)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.C4)
        Me.TabPage1.Controls.Add(Me.C1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(418, 97)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "일반 설정"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 79)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "└"
        '
        'C12
        '
        Me.C12.AutoSize = True
        Me.C12.Enabled = False
        Me.C12.Location = New System.Drawing.Point(29, 77)
        Me.C12.Name = "C12"
        Me.C12.Size = New System.Drawing.Size(236, 16)
        Me.C12.TabIndex = 14
        Me.C12.Text = "태그를 입력하지 못해도 파일 이름 변경"
        Me.ToolTip2.SetToolTip(Me.C12, "스킵 등을 이유로 파일에 태그를 입력하지 못해도" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "파일 이름을 변경할 것인지 선택합니다.")
        Me.C12.UseVisualStyleBackColor = True
        '
        'C3
        '
        Me.C3.AutoSize = True
        Me.C3.Location = New System.Drawing.Point(8, 8)
        Me.C3.Margin = New System.Windows.Forms.Padding(5)
        Me.C3.Name = "C3"
        Me.C3.Size = New System.Drawing.Size(164, 16)
        Me.C3.TabIndex = 13
        Me.C3.Text = "프로그램을 최상위로 고정"
        Me.ToolTip2.SetToolTip(Me.C3, "프로그램 창을 윈도우 최상위로 고정합니다.")
        Me.C3.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(111, 51)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(298, 21)
        Me.TextBox1.TabIndex = 12
        Me.TextBox1.Text = "[가수명] - [곡명]"
        Me.ToolTip2.SetToolTip(Me.TextBox1, "지원하는 명령어는 아래와 같습니다." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[가수명], [곡명], [앨범명], [트랙번호], [장르], [연도], [목록번호], [원본이" & _
                "름].")
        '
        'C4
        '
        Me.C4.AutoSize = True
        Me.C4.Location = New System.Drawing.Point(8, 54)
        Me.C4.Name = "C4"
        Me.C4.Size = New System.Drawing.Size(104, 16)
        Me.C4.TabIndex = 11
        Me.C4.Text = "파일 이름 변경"
        Me.ToolTip2.SetToolTip(Me.C4, "태그를 입력한 후에 지정한 형태로 파일 이름을 변경합니다.")
        Me.C4.UseVisualStyleBackColor = True
        '
        'C1
        '
        Me.C1.AutoSize = True
        Me.C1.Location = New System.Drawing.Point(8, 31)
        Me.C1.Name = "C1"
        Me.C1.Size = New System.Drawing.Size(236, 16)
        Me.C1.TabIndex = 8
        Me.C1.Text = "작업시 원본 하위폴더에 음악 파일 백업"
        Me.ToolTip2.SetToolTip(Me.C1, "태그를 입력하기 전에 원본파일을 백업합니다.")
        Me.C1.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CB1)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.C10)
        Me.TabPage4.Controls.Add(Me.C9)
        Me.TabPage4.Controls.Add(Me.C6)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(418, 97)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "태그 검색 설정"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'CB1
        '
        Me.CB1.FormattingEnabled = True
        Me.CB1.Items.AddRange(New Object() {"물어봄", "스킵", "랜덤선택", "첫째선택"})
        Me.CB1.Location = New System.Drawing.Point(145, 6)
        Me.CB1.Name = "CB1"
        Me.CB1.Size = New System.Drawing.Size(76, 20)
        Me.CB1.TabIndex = 3
        Me.ToolTip2.SetToolTip(Me.CB1, "다수의 태그가 검색되면 선택한 동작을 수행합니다.")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(133, 12)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "다수의 태그가 검색되면"
        '
        'C10
        '
        Me.C10.AutoSize = True
        Me.C10.Location = New System.Drawing.Point(234, 29)
        Me.C10.Name = "C10"
        Me.C10.Size = New System.Drawing.Size(152, 16)
        Me.C10.TabIndex = 13
        Me.C10.Text = "고해상도 앨범아트 검색"
        Me.ToolTip2.SetToolTip(Me.C10, "고해상도의 앨범아트를 가져올 것인지 선택합니다.")
        Me.C10.UseVisualStyleBackColor = True
        '
        'C9
        '
        Me.C9.AutoSize = True
        Me.C9.Location = New System.Drawing.Point(234, 8)
        Me.C9.Name = "C9"
        Me.C9.Size = New System.Drawing.Size(116, 16)
        Me.C9.TabIndex = 12
        Me.C9.Text = "앨범 발매일 검색"
        Me.ToolTip2.SetToolTip(Me.C9, "앨범 발매일을 월, 일까지 가져옵니다." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "연도 입력 시 적용됩니다.")
        Me.C9.UseVisualStyleBackColor = True
        '
        'C6
        '
        Me.C6.AutoSize = True
        Me.C6.Location = New System.Drawing.Point(8, 29)
        Me.C6.Name = "C6"
        Me.C6.Size = New System.Drawing.Size(204, 16)
        Me.C6.TabIndex = 11
        Me.C6.Text = "하나의 태그가 검색되어도 물어봄"
        Me.ToolTip2.SetToolTip(Me.C6, "태그가 하나만 검색되어도 입력할 것인지 묻습니다.")
        Me.C6.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.R3)
        Me.GroupBox3.Controls.Add(Me.R2)
        Me.GroupBox3.Controls.Add(Me.R1)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 52)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(401, 39)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "MP3 태그 검색 방식"
        '
        'R3
        '
        Me.R3.AutoSize = True
        Me.R3.Location = New System.Drawing.Point(267, 17)
        Me.R3.Name = "R3"
        Me.R3.Size = New System.Drawing.Size(99, 16)
        Me.R3.TabIndex = 2
        Me.R3.Text = "병행해서 사용"
        Me.ToolTip2.SetToolTip(Me.R3, "알송 서버에서 찾은 곡의 정보를 가지고 곰오디오 서버에서 다시 검색합니다." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MP3 파일에만 적용됩니다.")
        Me.R3.UseVisualStyleBackColor = True
        '
        'R2
        '
        Me.R2.AutoSize = True
        Me.R2.Location = New System.Drawing.Point(143, 17)
        Me.R2.Name = "R2"
        Me.R2.Size = New System.Drawing.Size(103, 16)
        Me.R2.TabIndex = 1
        Me.R2.Text = "알송 서버 사용"
        Me.ToolTip2.SetToolTip(Me.R2, "곡에 대한 정보를 알송 서버에서 검색합니다." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MP3 파일에만 적용되며 곡명, 가수명, 앨범명, 가사" & _
                "만 태그에 입력이 가능합니다.")
        Me.R2.UseVisualStyleBackColor = True
        '
        'R1
        '
        Me.R1.AutoSize = True
        Me.R1.Checked = True
        Me.R1.Location = New System.Drawing.Point(10, 17)
        Me.R1.Name = "R1"
        Me.R1.Size = New System.Drawing.Size(127, 16)
        Me.R1.TabIndex = 0
        Me.R1.TabStop = True
        Me.R1.Text = "곰오디오 서버 사용"
        Me.ToolTip2.SetToolTip(Me.R1, "곡에 대한 정보를 곰오디오 서버에서 검색합니다.")
        Me.R1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(418, 97)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "태그 입력 설정"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CArtistImage)
        Me.GroupBox1.Controls.Add(Me.CYear)
        Me.GroupBox1.Controls.Add(Me.CLyrics)
        Me.GroupBox1.Controls.Add(Me.CAlbumArt)
        Me.GroupBox1.Controls.Add(Me.CTrackNum)
        Me.GroupBox1.Controls.Add(Me.CGen)
        Me.GroupBox1.Controls.Add(Me.CAlbum)
        Me.GroupBox1.Controls.Add(Me.CArtist)
        Me.GroupBox1.Controls.Add(Me.CTitle)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(405, 87)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "태그에 입력할 정보"
        '
        'CArtistImage
        '
        Me.CArtistImage.AutoSize = True
        Me.CArtistImage.Checked = True
        Me.CArtistImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CArtistImage.Location = New System.Drawing.Point(143, 37)
        Me.CArtistImage.Name = "CArtistImage"
        Me.CArtistImage.Size = New System.Drawing.Size(76, 16)
        Me.CArtistImage.TabIndex = 20
        Me.CArtistImage.Text = "가수 사진"
        Me.ToolTip2.SetToolTip(Me.CArtistImage, "태그에 가수 사진을 입력할 것인지 선택합니다." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "앨범아트에 적용됩니다.")
        Me.CArtistImage.UseVisualStyleBackColor = True
        '
        'CYear
        '
        Me.CYear.AutoSize = True
        Me.CYear.Checked = True
        Me.CYear.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CYear.Location = New System.Drawing.Point(209, 18)
        Me.CYear.Name = "CYear"
        Me.CYear.Size = New System.Drawing.Size(48, 16)
        Me.CYear.TabIndex = 18
        Me.CYear.Text = "연도"
        Me.ToolTip2.SetToolTip(Me.CYear, "태그에 연도를 입력할 것인지 선택합니다.")
        Me.CYear.UseVisualStyleBackColor = True
        '
        'CLyrics
        '
        Me.CLyrics.AutoSize = True
        Me.CLyrics.Checked = True
        Me.CLyrics.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CLyrics.Location = New System.Drawing.Point(13, 37)
        Me.CLyrics.Name = "CLyrics"
        Me.CLyrics.Size = New System.Drawing.Size(48, 16)
        Me.CLyrics.TabIndex = 17
        Me.CLyrics.Text = "가사"
        Me.ToolTip2.SetToolTip(Me.CLyrics, "태그에 가사를 입력할 것인지 선택합니다.")
        Me.CLyrics.UseVisualStyleBackColor = True
        '
        'CAlbumArt
        '
        Me.CAlbumArt.AutoSize = True
        Me.CAlbumArt.Checked = True
        Me.CAlbumArt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CAlbumArt.Location = New System.Drawing.Point(73, 37)
        Me.CAlbumArt.Name = "CAlbumArt"
        Me.CAlbumArt.Size = New System.Drawing.Size(72, 16)
        Me.CAlbumArt.TabIndex = 16
        Me.CAlbumArt.Text = "앨범아트"
        Me.ToolTip2.SetToolTip(Me.CAlbumArt, "태그에 앨범아트를 입력할 것인지 선택합니다.")
        Me.CAlbumArt.UseVisualStyleBackColor = True
        '
        'CTrackNum
        '
        Me.CTrackNum.AutoSize = True
        Me.CTrackNum.Checked = True
        Me.CTrackNum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CTrackNum.Location = New System.Drawing.Point(316, 18)
        Me.CTrackNum.Name = "CTrackNum"
        Me.CTrackNum.Size = New System.Drawing.Size(72, 16)
        Me.CTrackNum.TabIndex = 4
        Me.CTrackNum.Text = "트랙번호"
        Me.ToolTip2.SetToolTip(Me.CTrackNum, "태그에 트랙번호를 입력할 것인지 선택합니다.")
        Me.CTrackNum.UseVisualStyleBackColor = True
        '
        'CGen
        '
        Me.CGen.AutoSize = True
        Me.CGen.Checked = True
        Me.CGen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CGen.Location = New System.Drawing.Point(262, 18)
        Me.CGen.Name = "CGen"
        Me.CGen.Size = New System.Drawing.Size(48, 16)
        Me.CGen.TabIndex = 3
        Me.CGen.Text = "장르"
        Me.ToolTip2.SetToolTip(Me.CGen, "태그에 장르를 입력할 것인지 선택합니다.")
        Me.CGen.UseVisualStyleBackColor = True
        '
        'CAlbum
        '
        Me.CAlbum.AutoSize = True
        Me.CAlbum.Checked = True
        Me.CAlbum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CAlbum.Location = New System.Drawing.Point(143, 18)
        Me.CAlbum.Name = "CAlbum"
        Me.CAlbum.Size = New System.Drawing.Size(60, 16)
        Me.CAlbum.TabIndex = 2
        Me.CAlbum.Text = "앨범명"
        Me.ToolTip2.SetToolTip(Me.CAlbum, "태그에 앨범명을 입력할 것인지 선택합니다.")
        Me.CAlbum.UseVisualStyleBackColor = True
        '
        'CArtist
        '
        Me.CArtist.AutoSize = True
        Me.CArtist.Checked = True
        Me.CArtist.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CArtist.Location = New System.Drawing.Point(73, 18)
        Me.CArtist.Name = "CArtist"
        Me.CArtist.Size = New System.Drawing.Size(60, 16)
        Me.CArtist.TabIndex = 1
        Me.CArtist.Text = "가수명"
        Me.ToolTip2.SetToolTip(Me.CArtist, "태그에 가수명을 입력할 것인지 선택합니다.")
        Me.CArtist.UseVisualStyleBackColor = True
        '
        'CTitle
        '
        Me.CTitle.AutoSize = True
        Me.CTitle.Checked = True
        Me.CTitle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CTitle.Location = New System.Drawing.Point(13, 18)
        Me.CTitle.Name = "CTitle"
        Me.CTitle.Size = New System.Drawing.Size(48, 16)
        Me.CTitle.TabIndex = 0
        Me.CTitle.Text = "곡명"
        Me.ToolTip2.SetToolTip(Me.CTitle, "태그에 곡명을 입력할 것인지 선택합니다.")
        Me.CTitle.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.C7)
        Me.GroupBox2.Controls.Add(Me.C5)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 50)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(405, 37)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        '
        'C7
        '
        Me.C7.AutoSize = True
        Me.C7.Location = New System.Drawing.Point(209, 15)
        Me.C7.Name = "C7"
        Me.C7.Size = New System.Drawing.Size(176, 16)
        Me.C7.TabIndex = 20
        Me.C7.Text = "트랙번호에 목록번호를 입력"
        Me.ToolTip2.SetToolTip(Me.C7, "선택하면 트랙번호에 목록번호를 입력합니다.")
        Me.C7.UseVisualStyleBackColor = True
        '
        'C5
        '
        Me.C5.AutoSize = True
        Me.C5.Location = New System.Drawing.Point(13, 15)
        Me.C5.Name = "C5"
        Me.C5.Size = New System.Drawing.Size(180, 16)
        Me.C5.TabIndex = 17
        Me.C5.Text = "기존의 태그를 제거하고 입력"
        Me.ToolTip2.SetToolTip(Me.C5, "선택하면 기존의 태그를 지우고 새로 입력합니다.")
        Me.C5.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Panel3)
        Me.TabPage5.Controls.Add(Me.C11)
        Me.TabPage5.Controls.Add(Me.C8)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(418, 97)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "부가 기능"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.T1)
        Me.Panel3.Controls.Add(Me.T3)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.T2)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Location = New System.Drawing.Point(8, 49)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(402, 42)
        Me.Panel3.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(194, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 21)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "사진 품질 : "
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'T1
        '
        Me.T1.BackColor = System.Drawing.Color.White
        Me.T1.Location = New System.Drawing.Point(260, 11)
        Me.T1.Maximum = 100
        Me.T1.Name = "T1"
        Me.T1.Size = New System.Drawing.Size(140, 45)
        Me.T1.TabIndex = 12
        Me.T1.TickFrequency = 50
        Me.T1.TickStyle = System.Windows.Forms.TickStyle.None
        Me.T1.Value = 100
        '
        'T3
        '
        Me.T3.Location = New System.Drawing.Point(142, 11)
        Me.T3.Name = "T3"
        Me.T3.Size = New System.Drawing.Size(37, 21)
        Me.T3.TabIndex = 10
        Me.T3.Text = "480"
        Me.T3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip2.SetToolTip(Me.T3, "앨범아트의 세로 길이를 설정합니다.")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(127, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "*"
        '
        'T2
        '
        Me.T2.Location = New System.Drawing.Point(87, 11)
        Me.T2.Name = "T2"
        Me.T2.Size = New System.Drawing.Size(37, 21)
        Me.T2.TabIndex = 8
        Me.T2.Text = "480"
        Me.T2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip2.SetToolTip(Me.T2, "앨범아트의 가로 길이를 설정합니다.")
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 21)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "고정할 크기 : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C11
        '
        Me.C11.AutoSize = True
        Me.C11.Location = New System.Drawing.Point(8, 6)
        Me.C11.Name = "C11"
        Me.C11.Size = New System.Drawing.Size(116, 16)
        Me.C11.TabIndex = 7
        Me.C11.Text = "속도 최적화 모드"
        Me.ToolTip2.SetToolTip(Me.C11, "이 기능을 체크하면 태그를 검색할 때" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "앨범아트와 발매일을 불러오지 않아 태그 검색 속" & _
                "도가 향상됩니다.")
        Me.C11.UseVisualStyleBackColor = True
        '
        'C8
        '
        Me.C8.AutoSize = True
        Me.C8.Location = New System.Drawing.Point(8, 27)
        Me.C8.Name = "C8"
        Me.C8.Size = New System.Drawing.Size(128, 16)
        Me.C8.TabIndex = 0
        Me.C8.Text = "앨범아트 크기 고정"
        Me.ToolTip2.SetToolTip(Me.C8, "앨범아트 원래 크기와는 상관없이 사용자가 지정한 크기로 늘이거나 줄여서 태그에" & _
                " 입력합니다.")
        Me.C8.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.LinkLabel2)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.LinkLabel1)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(418, 97)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "프로그램 정보"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'LinkLabel2
        '
        Me.LinkLabel2.LinkArea = New System.Windows.Forms.LinkArea(10, 8)
        Me.LinkLabel2.Location = New System.Drawing.Point(0, 61)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(418, 16)
        Me.LinkLabel2.TabIndex = 4
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "개발자 트위터 : @calmeren"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip2.SetToolTip(Me.LinkLabel2, "클릭하면 개발자의 트위터에 접속합니다.")
        Me.LinkLabel2.UseCompatibleTextRendering = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(418, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "만든이 : valsanex, PELSALIO"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.LinkArea = New System.Windows.Forms.LinkArea(9, 22)
        Me.LinkLabel1.Location = New System.Drawing.Point(0, 76)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(418, 16)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "윈도우 포럼 : http://windowsforum.kr"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip2.SetToolTip(Me.LinkLabel1, "클릭하면 윈도우 포럼에 접속합니다.")
        Me.LinkLabel1.UseCompatibleTextRendering = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 26)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(418, 30)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "이 프로그램은 트위터 또는 윈도우 포럼을 통해서" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "문의 및 건의사항을 받고 있습니다."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 50
        '
        'Fmain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(434, 372)
        Me.Controls.Add(Me.SplitContainer1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(450, 410)
        Me.Name = "Fmain"
        Me.Text = "TagBear 2.2"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

End Class
