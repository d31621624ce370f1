<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.BtnStart = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.BtnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PicArrow01 = New System.Windows.Forms.PictureBox
        Me.PicArrow02 = New System.Windows.Forms.PictureBox
        Me.PicArrow03 = New System.Windows.Forms.PictureBox
        Me.PicArrow04 = New System.Windows.Forms.PictureBox
        Me.PicArrow05 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicArrow01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicArrow02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicArrow03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicArrow04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicArrow05, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnStart
        '
        Me.BtnStart.Font = New System.Drawing.Font("굴림", 13.0!, System.Drawing.FontStyle.Bold)
        Me.BtnStart.Location = New System.Drawing.Point(12, 281)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(332, 92)
        Me.BtnStart.TabIndex = 0
        Me.BtnStart.Text = "전송시작"
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 379)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(639, 23)
        Me.ProgressBar1.TabIndex = 1
        '
        'BtnClose
        '
        Me.BtnClose.Font = New System.Drawing.Font("굴림", 13.0!, System.Drawing.FontStyle.Bold)
        Me.BtnClose.Location = New System.Drawing.Point(350, 281)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(301, 92)
        Me.BtnClose.TabIndex = 2
        Me.BtnClose.Text = "닫 기"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("굴림", 11.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(23, 197)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(533, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "1. PDA에 실행중인 모든 프로그램을 종료 하세요. (MJPDA 프로그램도 종료!!!)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("굴림", 11.0!)
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(23, 226)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(437, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "2. 컴퓨터(PC)와 PDA를 ActiveSync(USB)를 통해서 연결하세요."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("굴림", 11.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(23, 254)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(449, 15)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "3. 연결이 정상적으로 완료되면 아래 [전송시작] 버튼을 누르세요."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 15)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(643, 171)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'PicArrow01
        '
        Me.PicArrow01.Image = CType(resources.GetObject("PicArrow01.Image"), System.Drawing.Image)
        Me.PicArrow01.Location = New System.Drawing.Point(216, 79)
        Me.PicArrow01.Name = "PicArrow01"
        Me.PicArrow01.Size = New System.Drawing.Size(37, 40)
        Me.PicArrow01.TabIndex = 10
        Me.PicArrow01.TabStop = False
        Me.PicArrow01.Visible = False
        '
        'PicArrow02
        '
        Me.PicArrow02.Image = CType(resources.GetObject("PicArrow02.Image"), System.Drawing.Image)
        Me.PicArrow02.Location = New System.Drawing.Point(264, 79)
        Me.PicArrow02.Name = "PicArrow02"
        Me.PicArrow02.Size = New System.Drawing.Size(37, 40)
        Me.PicArrow02.TabIndex = 11
        Me.PicArrow02.TabStop = False
        Me.PicArrow02.Visible = False
        '
        'PicArrow03
        '
        Me.PicArrow03.Image = CType(resources.GetObject("PicArrow03.Image"), System.Drawing.Image)
        Me.PicArrow03.Location = New System.Drawing.Point(312, 79)
        Me.PicArrow03.Name = "PicArrow03"
        Me.PicArrow03.Size = New System.Drawing.Size(37, 40)
        Me.PicArrow03.TabIndex = 12
        Me.PicArrow03.TabStop = False
        Me.PicArrow03.Visible = False
        '
        'PicArrow04
        '
        Me.PicArrow04.Image = CType(resources.GetObject("PicArrow04.Image"), System.Drawing.Image)
        Me.PicArrow04.Location = New System.Drawing.Point(359, 79)
        Me.PicArrow04.Name = "PicArrow04"
        Me.PicArrow04.Size = New System.Drawing.Size(37, 40)
        Me.PicArrow04.TabIndex = 13
        Me.PicArrow04.TabStop = False
        Me.PicArrow04.Visible = False
        '
        'PicArrow05
        '
        Me.PicArrow05.Image = CType(resources.GetObject("PicArrow05.Image"), System.Drawing.Image)
        Me.PicArrow05.Location = New System.Drawing.Point(406, 79)
        Me.PicArrow05.Name = "PicArrow05"
        Me.PicArrow05.Size = New System.Drawing.Size(37, 40)
        Me.PicArrow05.TabIndex = 14
        Me.PicArrow05.TabStop = False
        Me.PicArrow05.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'Timer2
        '
        Me.Timer2.Interval = 50
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(662, 417)
        Me.Controls.Add(Me.PicArrow05)
        Me.Controls.Add(Me.PicArrow04)
        Me.Controls.Add(Me.PicArrow03)
        Me.Controls.Add(Me.PicArrow02)
        Me.Controls.Add(Me.PicArrow01)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.BtnStart)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RALRAREX Transmission"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicArrow01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicArrow02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicArrow03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicArrow04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicArrow05, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnStart As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicArrow01 As System.Windows.Forms.PictureBox
    Friend WithEvents PicArrow02 As System.Windows.Forms.PictureBox
    Friend WithEvents PicArrow03 As System.Windows.Forms.PictureBox
    Friend WithEvents PicArrow04 As System.Windows.Forms.PictureBox
    Friend WithEvents PicArrow05 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer

End Class
