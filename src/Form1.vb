' Checks the questionnaire records in an Access table and lets the user export the rows that fail
' to an Excel file. On load, a BackgroundWorker opens the connection and fills the shared DataSet
' Ds. The check button then runs ImportAccess on the UI thread. ImportAccess builds an error table
' shaped like the source table, runs the ID and work-status checks on each row through _Obj, and
' binds the failing rows to the grid and to DSExports. Export runs the XSL transform on a second
' BackgroundWorker and stores the result in fields. Its completion handler writes those fields to
' the chosen file and releases them, while Timer1 drives a separate progress bar and reveals the
' export button when it reaches its end.
Imports System.IO
Imports System.Data.OleDb
Imports System.Windows
Imports System.Xml
Imports ValidationQuestionaire.clsCheckQuestionaire
Imports System.Threading

Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim Opn As New OpenFileDialog
    ''' <summary>
    ''' Serves two purposes: it is the step Timer1 adds to ProgressBar1, and it grows by 5 each
    ''' tick. The check button resets it to 5 before each run.
    ''' </summary>
    Dim index As Integer = 5
    Dim ObjAdap As OleDbDataAdapter
    Dim ObjCn As OleDbConnection
    Dim ObjCmSelect As OleDbCommand
    ''' <summary>
    ''' Folder of the running executable; the Access file and the default save folder are both
    ''' resolved from it.
    ''' </summary>
    Dim path As Object = Application.StartupPath
    Dim Ds As DataSet
    Private _Obj As New clsCheckQuestionaire.CheckFieldQuestionaire
    ''' <summary>
    ''' Holds the error table from the last completed check; export reads it from here rather than
    ''' from the grid.
    ''' </summary>
    Public DSExports As DataSet
    Public workerTimerLink As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' These three fields carry the transform result from the export worker thread to
    ''' RunWorkerCompleted, where SaveExcel uses and then clears them.
    ''' </summary>
    Private xmlDataDoc As System.Xml.XmlDataDocument
    Private xRdr As System.Xml.XmlTextReader
    Private sw As System.IO.StringWriter
    ''' <summary>
    ''' SaveExcel updates this by reference to the name the user chose, so the next export offers
    ''' the same name in the dialog.
    ''' </summary>
    Private strfilename As String = ""
    ''' <summary>
    ''' Set to 2 when the column count is wrong; Timer1 then stops advancing the bar. It is reset to
    ''' 0 when the count is right.
    ''' </summary>
    Dim chkError As Integer = 0

    ''' <summary>
    ''' Hides the result controls until the background load finishes, so the check cannot start
    ''' before Ds exists.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WorkStatus.Visible = True
        WorkProgress.Visible = True
        btnChecking.Visible = False
        BtnClose.Visible = False
        GrpBoxStatus.Visible = False
        DataGrid1.Visible = False
        BackgroundActivity.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and leaves ObjCn open and ObjCmSelect live, because createNewTable
    ''' later runs ObjCmSelect again on the same connection.
    ''' </summary>
    Private Sub ConnectAccess()
        ObjAdap = New OleDbDataAdapter
        ObjCn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "\Questionaire.mdb")
        ' The ordering by work status, then citizen ID, fixes the row order of both the grid and
        ' the error table.
        ObjCmSelect = New OleDbCommand("Select * from questionaire Order by qn_work_status, citizen_id asc", ObjCn)
        ObjAdap.SelectCommand = ObjCmSelect
        ObjCn.Open()
        Ds = New DataSet
        ObjAdap.Fill(Ds)
    End Sub

    Private Sub BackgroundActivity_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundActivity.DoWork
        Dim workerLink As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        TheBusyWork(workerLink)
        If workerLink.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Only ConnectAccess does real work here; the sleeps and fixed percentages just pace the load
    ''' bar. An exception from ConnectAccess ends up in e.Error of the completed event.
    ''' </summary>
    Private Sub TheBusyWork(ByVal workerLink As System.ComponentModel.BackgroundWorker)
        workerLink.ReportProgress(5)
        Thread.Sleep(1000)
        workerLink.ReportProgress(20)
        ConnectAccess()
        workerLink.ReportProgress(50)
        Thread.Sleep(1000)
        workerLink.ReportProgress(70)
        Thread.Sleep(1000)
        workerLink.ReportProgress(90)
        Thread.Sleep(1000)
        workerLink.ReportProgress(100)
        Thread.Sleep(1000)
    End Sub

    Private Sub BackgroundActivity_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundActivity.ProgressChanged
        WorkProgress.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The check button stays hidden when loading failed, because Ds would
    ''' be missing.
    ''' </summary>
    Private Sub BackgroundActivity_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundActivity.RunWorkerCompleted
        WorkStatus.Visible = False
        WorkProgress.Visible = False
        WorkProgress.Value = 0
        btnChecking.Visible = e.Error Is Nothing
        BtnClose.Visible = True
        GrpBoxStatus.Visible = True
        DataGrid1.Visible = True
        If e.Error IsNot Nothing Then
            MessageBox.Show("Error :" & e.Error.Message)
        End If
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        ObjCn = Nothing
        Me.Close()
    End Sub

    Private Sub btnChecking_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChecking.Click
        Try
            LblWait.Visible = True
            ProgressBar1.Visible = True
            ProgressBar1.Value = 0
            index = 5
            Timer1.Interval = 200
            Timer1.Start()
            btnChecking.Enabled = False
            BtnClose.Enabled = False
            btnExportToExcel.Enabled = False
            ' ImportAccess closes the connection after an error; the next run opens it again.
            If ObjCn.State = ConnectionState.Closed Then
                ObjCn.Open()
            End If
            ImportAccess(DataGrid1, Ds)
        Catch ex As Exception
            Timer1.Stop()
            LblWait.Visible = False
            ProgressBar1.Visible = False
            btnChecking.Enabled = True
            BtnClose.Enabled = True
            MessageBox.Show("Error :" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Validates every row of Ds.Tables(0) and always returns 1, which the caller ignores. The
    ''' local index shadows the field of the same name: the local is the per-row error flag (1 means
    ''' the row failed), while Me.index stays the progress step.
    ''' </summary>
    Public Function ImportAccess(ByVal DataGrid1 As DataGrid, _
                                   ByVal Ds As DataSet)
        ' createNewTable must run while ObjCn is open. The error table has one more column than
        ' the source: column 0 holds the messages, so source column k maps to error column k + 1.
        Dim DsErr As DataSet = createNewTable()
        Dim index, row As Integer
        Dim countError As Integer = 0
        Dim count As Integer = 0

        '' call initial Arraylist qn_work_status
        _Obj.IntitialArrayList(ObjCn)
        Try
            Dim rowCount As Integer = Ds.Tables(0).Rows.Count
            Dim fieldCount As Integer = Ds.Tables(0).Columns.Count
            '---- check column-----

            If fieldCount <> 53 Then
                chkError = 2
                LblWait.Visible = False
                ProgressBar1.Visible = False
                BtnClose.Enabled = True
                btnExportToExcel.Enabled = False
                MessageBox.Show(" ในตาราง questionaire มีจำนวนคอลัมน์ (Column) ไม่เท่ากับที่ระบบกำหนดไว้คือ 53 คอลัมน์  กรุณาตรวจสอบอีกครั้ง !!! ")
            Else
                chkError = 0
                Timer1.Start()
                '-- Check Citizen ID--
                Dim ErrorRow As DataRow
                Dim idCard, state_id, qn_work_status As Object
                ' Each row's messages are appended to ErrorRow.Item(0), and any failed check sets
                ' index to 1. The row is added to the error table only if index is 1 after every
                ' check.
                For row = 0 To rowCount - 1
                    ErrorRow = DsErr.Tables(0).NewRow
                    _Obj.CheckRecordNormal(Ds, ErrorRow, row, 0, " ปีการศึกษา", 2, index)
                    ' Column 19 selects the rule: when its trimmed value is "09" the ID only has
                    ' to be non-empty; otherwise it must be numeric, 13 characters long, pass the
                    ' checksum and be unique within this run.
                    state_id = Trim(Ds.Tables(0).Rows(row)(19).ToString)
                    idCard = Trim(Ds.Tables(0).Rows(row)(1).ToString)
                    ' Source column 1 goes into error column 2 because of the extra status column
                    ' at position 0.
                    ErrorRow.Item(2) = idCard

                    If state_id <> "09" Then
                        If Not _Obj.CheckingDBNull(idCard) Then
                            Try
                                ' The conversion result is not used; the call only serves to
                                ' throw, so that non-numeric text lands in the catch below.
                                Dim converId As Long = Convert.ToInt64(CStr(idCard))
                                If CStr(idCard).Length <> 13 Then
                                    ErrorRow.Item(0) += " รหัสประจำตัวประชาชนไม่เท่ากับ 13 หลัก,"
                                    index = 1
                                Else
                                    If Not CheckCITIZEN_ID(CStr(idCard)) Then
                                        ErrorRow.Item(0) += " รหัสประจำตัวประชาชนไม่ถูกต้อง,"
                                        index = 1
                                    Else
                                        'Checkข้อมูลซ้ำในการ Import To Access
                                        If _Obj.ALCitizen.Count > 0 Then
                                            ' Duplicates are found against IDs accepted earlier in
                                            ' this same loop, so the first occurrence passes and
                                            ' later ones fail.
                                            If _Obj.ALCitizen.IndexOf(idCard) <> -1 Then
                                                ErrorRow.Item(0) += " รหัสประจำตัวประชาชนซ้ำกัน,"
                                                index = 1
                                            Else
                                                _Obj.ALCitizen.Add(idCard)
                                            End If
                                        Else
                                            _Obj.ALCitizen.Add(idCard)
                                        End If
                                    End If
                                End If

                            Catch ex As Exception
                                ErrorRow.Item(0) += " รหัสประจำตัวประชาชนต้องเป็นตัวเลขเท่านั้น,"
                                index = 1

                            End Try
                        Else
                            ErrorRow.Item(0) += "รหัสประจำตัวประชาชนเป็นค่าว่าง, "
                            index = 1

                        End If
                    Else
                        If _Obj.CheckingDBNull(idCard) Then
                            ErrorRow.Item(0) += "รหัสประจำตัวประชาชนเป็นค่าว่าง, "
                            index = 1
                        End If
                    End If
                    _Obj.CheckRecordOneField(Ds, ErrorRow, row, 2, " รหัสสถานศึกษา", _Obj.AlUniv, index)

                    ' Source column 3, the work status, goes into error column 4 for the same
                    ' one-column shift.
                    qn_work_status = Trim(Ds.Tables(0).Rows(row)(3).ToString)
                    ErrorRow.Item(4) = qn_work_status
                    If Not _Obj.CheckingDBNull(qn_work_status) Then
                        Try
                            Dim converId As Long = Convert.ToInt64(CStr(qn_work_status))

                            ' A status that is numeric but missing from _Obj.ALQnWorkStatus is
                            ' reported as invalid.
                            Dim checkStatusWork As Object = _Obj.ALQnWorkStatus.IndexOf(qn_work_status)
                            If (checkStatusWork = -1) Then
                                ErrorRow.Item(0) += " สถานภาพการทำงานปัจจุบันไม่ถูกต้อง,"
                                index = 1
                            Else
                                ' With Option Strict off, the trimmed text is compared
                                ' numerically. Statuses 1 to 4 each select a different group of
                                ' column checks; any other listed status runs no group check.
                                If qn_work_status = 1 Then
                                    _Obj.Check_5_To_30(Ds, ErrorRow, row, index)
                                    _Obj.Check_35(Ds, ErrorRow, row, index)
                                ElseIf qn_work_status = 2 Then
                                    _Obj.Check_5_To_30(Ds, ErrorRow, row, index)
                                    _Obj.Check_36_To_43(Ds, ErrorRow, row, index)
                                    _Obj.Check_44_To_53(Ds, ErrorRow, row, index)
                                ElseIf qn_work_status = 3 Then
                                    _Obj.Check_31_To_34(Ds, ErrorRow, row, index)
                                    _Obj.Check_35(Ds, ErrorRow, row, index)
                                ElseIf qn_work_status = 4 Then
                                    _Obj.Check_36_To_43(Ds, ErrorRow, row, index)
                                    _Obj.Check_44_To_53(Ds, ErrorRow, row, index)
                                End If
                            End If

                        Catch ex As Exception
                            ErrorRow.Item(0) += " สถานภาพการทำงานปัจจุบันต้องเป็นตัวเลขเท่านั้น,"
                            index = 1
                        End Try
                    Else
                        ErrorRow.Item(0) += " สถานภาพการทำงานปัจจุบันเป็นค่าว่าง,"
                        index = 1
                    End If
                    If index = 1 Then
                        DsErr.Tables(0).Rows.Add(ErrorRow)
                        countError += 1
                    Else
                        count += 1
                    End If
                    ' Clears the flag for the next row; the progress increment below uses the
                    ' field Me.index, not this local.
                    index = 0
                    ProgressBar1.Increment(Me.index)
                Next row
                Label1.Visible = True
                Label1.Text = "ระบบได้ทำการตรวจสอบข้อมูลเรียบร้อยแล้ว"
                btnChecking.Enabled = True
                BtnClose.Enabled = True
                ' Emptied so the next run's duplicate check starts fresh.
                _Obj.ALCitizen.Clear()
                ' After the For loop, row equals rowCount, so this shows the total number of rows
                ' checked.
                TxtRowAll.Text = row
                TxtRowTrue.Text = count
                TxtRowError.Text = countError
                DataGrid1.DataSource = DsErr.Tables(0)
                DSExports = DsErr
            End If

        Catch ex As Exception
            MessageBox.Show("Error :" & ex.Message)
            ObjCn.Close()
        End Try
        Return 1
    End Function

    Private Sub BackgroundExcel_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundExcel.DoWork
        Dim workerLink As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        WorkingExcel(workerLink)
        If workerLink.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Runs entirely on the worker thread; no dialog is shown here, because SaveExcel shows it
    ''' later on the UI thread.
    ''' </summary>
    Private Sub WorkingExcel(ByVal workerLink As System.ComponentModel.BackgroundWorker)
        SetDialogExcel(workerLink)
    End Sub

    Private Sub BackgroundExcel_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundExcel.ProgressChanged
        ProgressBar2.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the transform. The save dialog is shown only if the transform
    ''' succeeded, and the check and close buttons are enabled again either way.
    ''' </summary>
    Private Sub BackgroundExcel_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundExcel.RunWorkerCompleted

        Label5.Visible = False
        ProgressBar2.Visible = False
        If e.Error Is Nothing Then
            SaveExcel(strfilename, xRdr, sw, xmlDataDoc)
        Else
            MessageBox.Show("Error :" & e.Error.Message)
        End If
        btnChecking.Enabled = True
        BtnClose.Enabled = True

    End Sub

    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        btnChecking.Enabled = False
        BtnClose.Enabled = False
        btnExportToExcel.Enabled = False
        Label5.Visible = True
        ProgressBar2.Visible = True
        BackgroundExcel.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Only sets the dialog's options; the dialog itself is shown later by SaveExcel.
    ''' </summary>
    Private Sub SetDialogExcel(ByVal workerLink As System.ComponentModel.BackgroundWorker)
        With Me.SaveFileDialog1
            .DefaultExt = ".xls"
            .FileName = strfilename
            .Filter = "Excel Files (*.xls) | *.xls|All Files (*.*)|*.*"
            .FilterIndex = 1
            .InitialDirectory = path
            .OverwritePrompt = True
            .Title = "บันทึกไฟล์ข้อมูลผิดพลาด (Save File Dialog)"
        End With
        Me.CreateWorkbook(DSExports, path, strfilename, workerLink)
    End Sub
    Public Sub CreateWorkbook(ByVal ds As System.Data.DataSet, _
                                ByVal path As String, ByVal strfilename As String, ByVal workerLink As System.ComponentModel.BackgroundWorker)

        Dim xslReader As StreamReader

        Try
            workerLink.ReportProgress(5)
            Thread.Sleep(500)
            workerLink.ReportProgress(20)
            ' XmlDataDocument exposes the DataSet as XML, so the XSL stylesheet can turn the error
            ' table into the spreadsheet markup.
            xmlDataDoc = New System.Xml.XmlDataDocument(ds)
            ' Open Excel XSL
            Dim xTran As New System.Xml.Xsl.XslTransform
            ' The stylesheet is loaded from the resources embedded in the assembly of
            ' ExcelUtil.WorkbookEngine, not from disk.
            xslReader = New StreamReader(GetType(ExcelUtil.WorkbookEngine).Assembly.GetManifestResourceStream(GetType(ExcelUtil.WorkbookEngine), "Excel.xsl"))
            xRdr = New System.Xml.XmlTextReader(xslReader)
            xTran.Load(xRdr, Nothing, Nothing)
            sw = New StringWriter
            ' The whole workbook is built in memory in sw; nothing is written to disk until
            ' SaveExcel runs.
            xTran.Transform(xmlDataDoc, Nothing, sw, Nothing)

            workerLink.ReportProgress(50)
            Thread.Sleep(500)
            workerLink.ReportProgress(70)
            Thread.Sleep(500)
            workerLink.ReportProgress(90)
            Thread.Sleep(500)
            workerLink.ReportProgress(100)
            Thread.Sleep(500)


        Catch ex As Exception
            ' RunWorkerCompleted shows the error instead of saving.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' The parameters are ByRef so that clearing them here also clears the form fields. If the user
    ''' cancels, nothing is written, but the reader and writer are still released, so a new export
    ''' must transform again.
    ''' </summary>
    Private Sub SaveExcel(ByRef strfilename As String, ByRef xRdr As XmlTextReader, ByRef sw As StringWriter, ByRef xmlDataDoc As XmlDataDocument)
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            strfilename = SaveFileDialog1.FileName
            Dim newWriter As System.IO.StreamWriter = New System.IO.StreamWriter(strfilename, False)
            newWriter.Write(sw.ToString)
            newWriter.Close()
            newWriter = Nothing

            ' Hidden after a successful save; Timer1 shows it again at the end of the next check
            ' run.
            btnExportToExcel.Visible = False
            MessageBox.Show(" ไฟล์อยู่ที่โฟลเดอร์ " & strfilename, "ส่งออกไฟล์ข้อมูลการตอบแบบสอบถามของบัณฑิตผิดพลาดเป็นรูปแบบไฟล์ Excel เรียบร้อยแล้ว ")
        End If
        xRdr.Close()
        xRdr = Nothing
        sw.Close()
        sw.Dispose()
        sw = Nothing
        xmlDataDoc = Nothing
    End Sub

    ''' <summary>
    ''' Runs ObjCmSelect a second time just to learn the column names. GetName reads the schema, so
    ''' the names come out right whatever the Read calls return. Every column is created as String,
    ''' so any source value can be copied into the error row.
    ''' </summary>
    Function createNewTable()
        Dim Ds As Object
        Dim NewTb As New DataTable("QuestionaireError")
        Dim AL As New ArrayList
        Dim Rs As OleDbDataReader = ObjCmSelect.ExecuteReader
        Dim Error_Newfield As DataColumn
        Dim j As Integer
        Dim i, CntField As Object

        CntField = Rs.FieldCount
        For i = 0 To CntField - 1
            Rs.Read()
            AL.Add(Rs.GetName(i))
        Next
        Rs.Close()
        Error_Newfield = New DataColumn
        ' This status column is inserted first, which puts every source column at its original
        ' index plus one.
        Error_Newfield.DataType = System.Type.GetType("System.String")
        Error_Newfield.ColumnName = "ผลการตรวจสอบ"
        Error_Newfield.AutoIncrement = False
        Error_Newfield.Caption = "STATUS"
        Error_Newfield.ReadOnly = False
        Error_Newfield.Unique = False
        NewTb.Columns.Add(Error_Newfield)
        For j = 0 To CntField - 1
            Error_Newfield = New DataColumn
            Error_Newfield.DataType = System.Type.GetType("System.String")
            Error_Newfield.ColumnName = AL(j).ToString
            Error_Newfield.AutoIncrement = False
            Error_Newfield.Caption = AL(j).ToString
            Error_Newfield.ReadOnly = False
            Error_Newfield.Unique = False
            NewTb.Columns.Add(Error_Newfield)
        Next

        Ds = New DataSet
        Ds.Tables.Add(NewTb)
        Return Ds
    End Function

    ''' <summary>
    ''' Checksum over a 13-digit ID: the first 12 digits are weighted 13 down to 2, and (11 - sum
    ''' Mod 11) Mod 10 must equal the 13th digit. For 1234567890121, the sum is 352 and 352 Mod 11
    ''' is 0, so (11 - 0) Mod 10 = 1, which matches the last digit.
    ''' </summary>
    Function CheckCITIZEN_ID(ByVal IdCard As String)
        Dim Sum As Integer = 0
        For i As Integer = 0 To 11
            ' Callers have already confirmed the length is 13 and the ID is numeric, so every Mid
            ' here returns one digit.
            Sum += CInt(Mid(IdCard, i + 1, 1)) * (13 - i)
        Next
        ' The digit from Mid is a string; late binding converts it to a number for the comparison.
        If (11 - (Sum Mod 11)) Mod 10 = Mid(IdCard, 13, 1) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub Timer1_Tick_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If chkError <> 2 Then
            ' The step grows by 5 each tick, so the bar gains 5, then 10, then 15 and so on. The
            ' timer stops after the tick where the step reaches 100, which is 20 ticks, or about 4
            ' seconds at 200 ms.
            ProgressBar1.Increment(index)
            If index >= 100 Then
                Timer1.Stop()
                ' Finishing the animation is what reveals and enables the export button; it is not
                ' tied to when ImportAccess finishes.
                ProgressBar1.Visible = False
                LblWait.Visible = False
                btnExportToExcel.Visible = True
                btnExportToExcel.Enabled = True
            Else
                index += 5
            End If
        End If
    End Sub

End Class
