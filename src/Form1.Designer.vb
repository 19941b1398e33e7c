<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BtnClose = New System.Windows.Forms.Button
        Me.btnExportToExcel = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.btnChecking = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.TxtRowError = New System.Windows.Forms.TextBox
        Me.LblError = New System.Windows.Forms.Label
        Me.LblTrue = New System.Windows.Forms.Label
        Me.TxtRowTrue = New System.Windows.Forms.TextBox
        Me.GrpBoxStatus = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtRowAll = New System.Windows.Forms.TextBox
        Me.LblAll = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LblWait = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.LblImport = New System.Windows.Forms.Label
        Me.BackgroundActivity = New System.ComponentModel.BackgroundWorker
        Me.WorkStatus = New System.Windows.Forms.Label
        Me.WorkProgress = New System.Windows.Forms.ProgressBar
        Me.BackgroundExcel = New System.ComponentModel.BackgroundWorker
        Me.Label5 = New System.Windows.Forms.Label
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBoxStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnClose
        '
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClose.Location = New System.Drawing.Point(826, 519)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(100, 26)
        Me.BtnClose.TabIndex = 29
        Me.BtnClose.Text = "ปิดโปรแกรม"
        '
        'btnExportToExcel
        '
        Me.btnExportToExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportToExcel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExportToExcel.Location = New System.Drawing.Point(722, 551)
        Me.btnExportToExcel.Name = "btnExportToExcel"
        Me.btnExportToExcel.Size = New System.Drawing.Size(204, 25)
        Me.btnExportToExcel.TabIndex = 28
        Me.btnExportToExcel.Text = "ส่งข้อมูลที่ผิดพลาดออกเป็นไฟล์ Excel"
        Me.btnExportToExcel.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.SystemColors.Control
        Me.ProgressBar1.Location = New System.Drawing.Point(218, 220)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(493, 23)
        Me.ProgressBar1.TabIndex = 27
        Me.ProgressBar1.Visible = False
        '
        'btnChecking
        '
        Me.btnChecking.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChecking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChecking.Location = New System.Drawing.Point(826, 484)
        Me.btnChecking.Name = "btnChecking"
        Me.btnChecking.Size = New System.Drawing.Size(100, 26)
        Me.btnChecking.TabIndex = 26
        Me.btnChecking.Text = "ตรวจสอบข้อมูล"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Visible = False
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(12, 28)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Size = New System.Drawing.Size(914, 450)
        Me.DataGrid1.TabIndex = 25
        '
        'TxtRowError
        '
        Me.TxtRowError.BackColor = System.Drawing.SystemColors.HighlightText
        Me.TxtRowError.Location = New System.Drawing.Point(113, 70)
        Me.TxtRowError.Name = "TxtRowError"
        Me.TxtRowError.ReadOnly = True
        Me.TxtRowError.Size = New System.Drawing.Size(84, 20)
        Me.TxtRowError.TabIndex = 30
        Me.TxtRowError.Text = "0"
        '
        'LblError
        '
        Me.LblError.AutoSize = True
        Me.LblError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.LblError.Location = New System.Drawing.Point(10, 73)
        Me.LblError.Name = "LblError"
        Me.LblError.Size = New System.Drawing.Size(103, 13)
        Me.LblError.TabIndex = 31
        Me.LblError.Text = "จำนวนข้อมูลที่ Error :"
        '
        'LblTrue
        '
        Me.LblTrue.AutoSize = True
        Me.LblTrue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.LblTrue.Location = New System.Drawing.Point(4, 48)
        Me.LblTrue.Name = "LblTrue"
        Me.LblTrue.Size = New System.Drawing.Size(110, 13)
        Me.LblTrue.TabIndex = 32
        Me.LblTrue.Text = "จำนวนข้อมูลที่ถูกต้อง :"
        '
        'TxtRowTrue
        '
        Me.TxtRowTrue.BackColor = System.Drawing.SystemColors.HighlightText
        Me.TxtRowTrue.Location = New System.Drawing.Point(113, 45)
        Me.TxtRowTrue.Name = "TxtRowTrue"
        Me.TxtRowTrue.ReadOnly = True
        Me.TxtRowTrue.Size = New System.Drawing.Size(84, 20)
        Me.TxtRowTrue.TabIndex = 33
        Me.TxtRowTrue.Text = "0"
        '
        'GrpBoxStatus
        '
        Me.GrpBoxStatus.Controls.Add(Me.Label4)
        Me.GrpBoxStatus.Controls.Add(Me.Label3)
        Me.GrpBoxStatus.Controls.Add(Me.Label2)
        Me.GrpBoxStatus.Controls.Add(Me.TxtRowAll)
        Me.GrpBoxStatus.Controls.Add(Me.LblAll)
        Me.GrpBoxStatus.Controls.Add(Me.LblTrue)
        Me.GrpBoxStatus.Controls.Add(Me.TxtRowError)
        Me.GrpBoxStatus.Controls.Add(Me.LblError)
        Me.GrpBoxStatus.Controls.Add(Me.TxtRowTrue)
        Me.GrpBoxStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.GrpBoxStatus.Location = New System.Drawing.Point(12, 484)
        Me.GrpBoxStatus.Name = "GrpBoxStatus"
        Me.GrpBoxStatus.Size = New System.Drawing.Size(252, 100)
        Me.GrpBoxStatus.TabIndex = 34
        Me.GrpBoxStatus.TabStop = False
        Me.GrpBoxStatus.Text = "ผลการตรวจสอบ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(203, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "แถว"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(204, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "แถว"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(204, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "แถว"
        '
        'TxtRowAll
        '
        Me.TxtRowAll.BackColor = System.Drawing.SystemColors.HighlightText
        Me.TxtRowAll.Location = New System.Drawing.Point(113, 20)
        Me.TxtRowAll.Name = "TxtRowAll"
        Me.TxtRowAll.ReadOnly = True
        Me.TxtRowAll.Size = New System.Drawing.Size(84, 20)
        Me.TxtRowAll.TabIndex = 35
        Me.TxtRowAll.Text = "0"
        '
        'LblAll
        '
        Me.LblAll.AutoSize = True
        Me.LblAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.LblAll.Location = New System.Drawing.Point(11, 23)
        Me.LblAll.Name = "LblAll"
        Me.LblAll.Size = New System.Drawing.Size(104, 13)
        Me.LblAll.TabIndex = 34
        Me.LblAll.Text = "จำนวนข้อมูลทั้งหมด :"
        '
        'Timer1
        '
        '
        'LblWait
        '
        Me.LblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.LblWait.Location = New System.Drawing.Point(347, 195)
        Me.LblWait.Name = "LblWait"
        Me.LblWait.Size = New System.Drawing.Size(243, 22)
        Me.LblWait.TabIndex = 37
        Me.LblWait.Text = "โปรแกรมกำลังตรวจสอบข้อมูล ..."
        Me.LblWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblWait.Visible = False
        '
        'LblImport
        '
        Me.LblImport.AutoSize = True
        Me.LblImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.LblImport.Location = New System.Drawing.Point(396, 485)
        Me.LblImport.Name = "LblImport"
        Me.LblImport.Size = New System.Drawing.Size(106, 16)
        Me.LblImport.TabIndex = 38
        Me.LblImport.Text = "กรุณารอสักครู่ ....."
        Me.LblImport.Visible = False
        '
        'BackgroundActivity
        '
        Me.BackgroundActivity.WorkerReportsProgress = True
        Me.BackgroundActivity.WorkerSupportsCancellation = True
        '
        'WorkStatus
        '
        Me.WorkStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.WorkStatus.Location = New System.Drawing.Point(350, 116)
        Me.WorkStatus.Name = "WorkStatus"
        Me.WorkStatus.Size = New System.Drawing.Size(240, 25)
        Me.WorkStatus.TabIndex = 41
        Me.WorkStatus.Text = "กรุณารอสักครู่ กำลังโหลดโปรแกรม...."
        Me.WorkStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.WorkStatus.Visible = False
        '
        'WorkProgress
        '
        Me.WorkProgress.BackColor = System.Drawing.SystemColors.Window
        Me.WorkProgress.Location = New System.Drawing.Point(259, 144)
        Me.WorkProgress.Name = "WorkProgress"
        Me.WorkProgress.Size = New System.Drawing.Size(427, 23)
        Me.WorkProgress.TabIndex = 42
        Me.WorkProgress.Visible = False
        '
        'BackgroundExcel
        '
        Me.BackgroundExcel.WorkerReportsProgress = True
        Me.BackgroundExcel.WorkerSupportsCancellation = True
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label5.Location = New System.Drawing.Point(350, 270)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(240, 23)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "กำลังส่งออกข้อมูลเป็นไฟล์ Excel...."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label5.Visible = False
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(259, 296)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(427, 23)
        Me.ProgressBar2.TabIndex = 44
        Me.ProgressBar2.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(938, 584)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.WorkProgress)
        Me.Controls.Add(Me.WorkStatus)
        Me.Controls.Add(Me.LblImport)
        Me.Controls.Add(Me.LblWait)
        Me.Controls.Add(Me.GrpBoxStatus)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.btnExportToExcel)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnChecking)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGrid1)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "โปรแกรมตรวจสอบความถูกต้องของข้อมูลการตอบแบบสอบถามของบัณฑิต"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBoxStatus.ResumeLayout(False)
        Me.GrpBoxStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents btnExportToExcel As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnChecking As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents TxtRowError As System.Windows.Forms.TextBox
    Friend WithEvents LblError As System.Windows.Forms.Label
    Friend WithEvents LblTrue As System.Windows.Forms.Label
    Friend WithEvents TxtRowTrue As System.Windows.Forms.TextBox
    Friend WithEvents GrpBoxStatus As System.Windows.Forms.GroupBox
    Friend WithEvents LblAll As System.Windows.Forms.Label
    Friend WithEvents TxtRowAll As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LblWait As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LblImport As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BackgroundActivity As System.ComponentModel.BackgroundWorker
    Friend WithEvents WorkStatus As System.Windows.Forms.Label
    Friend WithEvents WorkProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents BackgroundExcel As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
End Class
