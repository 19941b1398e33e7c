''' <summary>
''' Puts a test database where ConnectAccess looks, shows Form1, awaits its load and clicks
''' btnChecking once; the tests read what the check left in the form.
''' </summary>
Public Class CheckedForm
    Implements IDisposable

    ''' <summary>
    ''' ConnectAccess looks for the database at this path in the startup folder. CreateDatabase
    ''' rebuilds the file here, the missing-database test moves it aside, and Dispose deletes it.
    ''' </summary>
    Public ReadOnly Database As String = Path.Combine(Application.StartupPath, "Questionaire.mdb")
    Public ReadOnly Form As Form1
    ''' <summary>
    ''' This is the DataTable bound to DataGrid1 after the single check in the constructor. Every
    ''' row-level assertion reads faulty rows from it.
    ''' </summary>
    Public ReadOnly Grid As DataTable

    Public Sub New()
        ' The file must exist before Form1 loads, because loading is what connects to it. The
        ' click must come after Started returns, once loading has ended.
        CreateDatabase()
        Form = Started()
        CType(Find("btnChecking"), Button).PerformClick()
        ' The grid is read straight after the click, so it holds whatever DataSource DataGrid1 had
        ' when PerformClick returned.
        Grid = CType(CType(Find("DataGrid1"), DataGrid).DataSource, DataTable)
    End Sub

    ''' <summary>Shows a new Form1 and waits until its load has ended.</summary>
    Public Shared Function Started() As Form1
        ' The test thread has no Windows Forms context of its own. Installing one lets work that
        ' the form posts back to its thread run on this thread, inside the DoEvents loop below.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Dim form As New Form1
        form.Show()
        Dim deadline As Date = Now.AddSeconds(60)
        ' A visible BtnClose is taken as the sign that loading has ended. The loop polls every 50
        ' ms and gives up after 60 seconds, returning the form either way. Find(...)(0) throws if
        ' the form has no BtnClose.
        Do Until form.Controls.Find("BtnClose", True)(0).Visible OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return form
    End Function

    ''' <summary>Runs action, closing each message box that it shows, and counts them.</summary>
    Public Shared Function MessageBoxesShownBy(ByVal action As Action) As Integer
        Dim shown As Integer = 0
        ' This is a Windows Forms timer, so Tick only runs while messages are pumped on this
        ' thread. A modal box pumps its own loop, so a tick can fire while the box is open. The
        ' Using block stops the timer once the action returns.
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        ' The ToList snapshot is needed because Close removes
                                        ' forms from OpenForms while the loop runs. Every open
                                        ' form that is not a Form1 counts as one box.
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList
                                            If Not TypeOf box Is Form1 Then
                                                shown += 1
                                                box.Close()
                                            End If
                                        Next
                                    End Sub
            closer.Start()
            action()
        End Using
        Return shown
    End Function

    Public Sub Execute(ByVal sql As String)
        ' Each call opens its own short-lived connection to the same file. This lets a test change
        ' tables under the already-loaded form.
        Using connection As New SqliteConnection("Data Source=" & Database)
            connection.Open()
            Using command As New SqliteCommand(sql, connection)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Find(ByVal name As String) As Control
        ' The search covers nested controls. Indexing (0) throws if no control has that name.
        Return Form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>The messages of the faulty row whose academic year is label, or Nothing.</summary>
    Public Function Messages(ByVal label As String) As String
        ' Grid column 0 is the check-result column, so column 1 holds the row's first data value,
        ' its label. Only faulty rows are in the grid, so a good row yields Nothing.
        For Each row As DataRow In Grid.Rows
            If CStr(row(1)) = label Then Return CStr(row(0))
        Next
        Return Nothing
    End Function

    ''' <summary>Every column holds code, so each group of checks that runs reports its columns.</summary>
    Private Shared Function Answers(ByVal label As String, ByVal citizenId As String, ByVal status As String, ByVal code As String) As String()
        ' There are 53 values, indices 0 to 52, matching the 53 insert parameters and the 54 grid
        ' columns minus the result column.
        Dim values(52) As String
        For i As Integer = 0 To 52
            values(i) = code
        Next
        values(0) = label
        values(1) = citizenId
        values(2) = "1"
        values(3) = status
        ' Column 19 becomes "10" when the code is "1" and otherwise takes the code. Rows that need
        ' "09" there overwrite it afterwards.
        values(19) = If(code = "1", "10", code)
        Return values
    End Function

    ''' <summary>
    ''' Rows are added in a fixed order, and the later index fix-ups depend on it. For example,
    ''' list(2) is the third row added, "2507", and list(13) is "2515". Inserting a row earlier
    ''' would shift these targets. A fresh list is built on each call.
    ''' </summary>
    Public Shared Function Rows() As List(Of String())
        Dim list As New List(Of String())
        ' Good rows.
        list.Add(Answers("2520", "1100000000130", "1", "1"))
        ' The rows "2505" and "2506" share one ID. The tests expect "2505" to pass and "2506" to
        ' be flagged as a duplicate.
        list.Add(Answers("2505", "1100000000041", "3", "1"))
        list.Add(Answers("2507", "P1234567", "4", "1"))
        list(2)(19) = "09"
        ' Citizen IDs.
        list.Add(Answers("2501", "", "4", "1"))
        list.Add(Answers("2502", "12A4567890123", "4", "1"))
        list.Add(Answers("2503", "123456789012", "4", "1"))
        list.Add(Answers("2504", "1100000000009", "4", "1"))
        list.Add(Answers("2506", "1100000000041", "4", "1"))
        list.Add(Answers("2508", "", "4", "1"))
        list(8)(19) = "09"
        ' Work status groups and QN_REQUIRE_EDU, every code missing from its REF_ table.
        list.Add(Answers("2511", "1000000000114", "1", "9"))
        list.Add(Answers("2512", "1000000000122", "2", "9"))
        list.Add(Answers("2513", "1000000000131", "3", "9"))
        list.Add(Answers("2514", "1000000000149", "4", "9"))
        list.Add(Answers("2515", "1000000000157", "3", "9"))
        ' Rows "2515" and "2516" differ from "2513" only in column 34, and the theory expects a
        ' different set of checked columns for each.
        list(13)(34) = "1"
        list.Add(Answers("2516", "1000000000165", "3", "9"))
        list(14)(34) = "2"
        list.Add(Answers("2517", "1000000000173", "5", "9"))
        ' A QN_REQUIRE_EDU code with spaces around it.
        list.Add(Answers("2519", "1000000000190", "3", "9"))
        ' The expectations for "2519" match those for "2515", so the code in column 34 must be
        ' matched with its spaces removed.
        list(16)(34) = " 1 "
        ' One code missing from its REF_ table.
        list.Add(Answers("2518", "1000000000181", "1", "1"))
        ' Column 6 is the only code that differs from an otherwise good row. The test expects
        ' exactly one message, naming QN_TALENT.
        list(17)(6) = "9"
        Return list
    End Function

    Private Sub CreateDatabase()
        ' File.Delete does not throw on a missing file, so each fixture starts from a new
        ' database.
        File.Delete(Database)
        Dim script As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Questionaire.sql")
        Using connection As New SqliteConnection("Data Source=" & Database)
            connection.Open()
            ' The appended DELETE leaves the questionaire table holding only the rows from Rows(),
            ' whatever the script inserts.
            Using create As New SqliteCommand(File.ReadAllText(script) & "DELETE FROM questionaire;", connection)
                create.ExecuteNonQuery()
            End Using
            Dim names As New List(Of String)
            For i As Integer = 0 To 52
                names.Add("@p" & i)
            Next
            For Each values As String() In Rows()
                ' VALUES is positional, so the table must have exactly 53 columns in this order.
                ' Every value is bound as a string.
                Using insert As New SqliteCommand("INSERT INTO questionaire VALUES (" & String.Join(", ", names) & ")", connection)
                    For i As Integer = 0 To 52
                        insert.Parameters.AddWithValue(names(i), values(i))
                    Next
                    insert.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit calls this once, after every test in CheckTests has run.
        Form.Dispose()
        File.Delete(Database)
    End Sub
End Class

''' <summary>
''' IClassFixture builds one CheckedForm and shares it across all tests here, in no fixed order.
''' Each test that moves the file or renames a table restores it in Finally.
''' </summary>
Public Class CheckTests
    Implements IClassFixture(Of CheckedForm)

    Private ReadOnly Checked As CheckedForm

    Public Sub New(ByVal checked As CheckedForm)
        Me.Checked = checked
    End Sub

    <Fact>
    Public Sub StartAndCheckCountRowsAndListFaultyOnes()
        ' There are 18 rows, and 3 of them pass ("2520", "2505" and "2507"). That gives 18
        ' counted, 3 good and 15 error rows in the grid.
        Dim all As Integer = CheckedForm.Rows().Count
        Assert.Equal(all.ToString, Checked.Find("TxtRowAll").Text)
        Assert.Equal("3", Checked.Find("TxtRowTrue").Text)
        Assert.Equal((all - 3).ToString, Checked.Find("TxtRowError").Text)
        Assert.Equal(all - 3, Checked.Grid.Rows.Count)
        Assert.Equal("ผลการตรวจสอบ", Checked.Grid.Columns(0).ColumnName)
        ' The 54 columns are the result column plus the 53 data columns.
        Assert.Equal(54, Checked.Grid.Columns.Count)
        Assert.Null(Checked.Messages("2520"))
    End Sub

    <Fact>
    Public Sub CitizenId()
        Assert.Equal("รหัสประจำตัวประชาชนเป็นค่าว่าง, ", Checked.Messages("2501"))
        Assert.Equal(" รหัสประจำตัวประชาชนต้องเป็นตัวเลขเท่านั้น,", Checked.Messages("2502"))
        Assert.Equal(" รหัสประจำตัวประชาชนไม่เท่ากับ 13 หลัก,", Checked.Messages("2503"))
        Assert.Equal(" รหัสประจำตัวประชาชนไม่ถูกต้อง,", Checked.Messages("2504"))
        ' The copy that the sort puts first is accepted.
        Assert.Null(Checked.Messages("2505"))
        Assert.Equal(" รหัสประจำตัวประชาชนซ้ำกัน,", Checked.Messages("2506"))
        ' Province code 09 only asks for an ID.
        Assert.Null(Checked.Messages("2507"))
        Assert.Equal("รหัสประจำตัวประชาชนเป็นค่าว่าง, ", Checked.Messages("2508"))
    End Sub

    <Theory>
    <InlineData("2511", "QN_OCCUP_TYPE QN_REQUIRE_EDU", "QN_CAUSE_NOWORK QN_LEVEL_EDU QN_ADDPROGRAM1")>
    <InlineData("2512", "QN_OCCUP_TYPE QN_LEVEL_EDU QN_ADDPROGRAM1", "QN_CAUSE_NOWORK QN_REQUIRE_EDU")>
    <InlineData("2513", "QN_CAUSE_NOWORK QN_REQUIRE_EDU", "QN_OCCUP_TYPE QN_LEVEL_EDU QN_ADDPROGRAM1")>
    <InlineData("2514", "QN_LEVEL_EDU QN_ADDPROGRAM1", "QN_OCCUP_TYPE QN_CAUSE_NOWORK QN_REQUIRE_EDU")>
    <InlineData("2515", "QN_CAUSE_NOWORK QN_LEVEL_EDU QN_ADDPROGRAM1", "QN_OCCUP_TYPE QN_REQUIRE_EDU")>
    <InlineData("2516", "QN_CAUSE_NOWORK QN_ADDPROGRAM1", "QN_OCCUP_TYPE QN_LEVEL_EDU QN_REQUIRE_EDU")>
    <InlineData("2519", "QN_CAUSE_NOWORK QN_LEVEL_EDU QN_ADDPROGRAM1", "QN_OCCUP_TYPE QN_REQUIRE_EDU")>
    <InlineData("2517", "สถานภาพการทำงานปัจจุบันไม่ถูกต้อง", "QN_OCCUP_TYPE QN_CAUSE_NOWORK QN_REQUIRE_EDU QN_LEVEL_EDU QN_ADDPROGRAM1")>
    Public Sub WorkStatusAndRequireEduChooseTheCheckedColumns(ByVal label As String, ByVal checkedFields As String, ByVal skippedFields As String)
        Dim messages As String = Checked.Messages(label)
        For Each field As String In checkedFields.Split(" "c)
            Assert.Contains(field, messages)
        Next
        For Each field As String In skippedFields.Split(" "c)
            Assert.DoesNotContain(field, messages)
        Next
    End Sub

    <Fact>
    Public Sub CodeMissingFromItsRefTable()
        Assert.Equal(" รหัสความสามารถพิเศษ(QN_TALENT) ไม่ถูกต้อง,", Checked.Messages("2518"))
    End Sub
    <Fact>
    Public Sub StartWithoutDatabaseShowsTheErrorAndNoCheckButton()
        ' The fixture's form has already loaded, so only the new Form1 started below sees the
        ' missing file.
        File.Move(Checked.Database, Checked.Database & ".away")
        Try
            Dim form As Form1 = Nothing
            Assert.Equal(1, CheckedForm.MessageBoxesShownBy(Sub() form = CheckedForm.Started()))
            Assert.False(form.Controls.Find("btnChecking", True)(0).Visible)
            form.Dispose()
        Finally
            File.Move(Checked.Database & ".away", Checked.Database)
        End Try
    End Sub

    <Fact>
    Public Sub CheckThatFailsShowsTheErrorAndGivesTheButtonsBack()
        ' Renaming REF_UNIV makes the rerun check fail on a missing table. The asserts after the
        ' Finally check that the form's wait state was undone.
        Checked.Execute("ALTER TABLE REF_UNIV RENAME TO REF_UNIV_AWAY")
        Try
            Assert.Equal(1, CheckedForm.MessageBoxesShownBy(Sub() CType(Checked.Find("btnChecking"), Button).PerformClick()))
        Finally
            Checked.Execute("ALTER TABLE REF_UNIV_AWAY RENAME TO REF_UNIV")
        End Try
        Assert.False(Checked.Find("LblWait").Visible)
        Assert.True(Checked.Find("btnChecking").Enabled)
        Assert.True(Checked.Find("BtnClose").Enabled)
    End Sub

    <Fact>
    Public Sub ExportPutsEachValueUnderItsHeader()
        ' The worker needs WorkerReportsProgress because BackgroundWorker.ReportProgress throws
        ' when it is False.
        Dim worker As New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}
        Checked.Form.CreateWorkbook(Checked.Form.DSExports, Application.StartupPath, "", worker)
        ' The private field sw is read by reflection, and its text is parsed as the workbook XML.
        Dim text As Object = GetType(Form1).GetField("sw", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Checked.Form)
        Dim workbook As New Xml.XmlDocument
        workbook.LoadXml(text.ToString)
        Dim names As New Xml.XmlNamespaceManager(workbook.NameTable)
        names.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")
        Dim rows As Xml.XmlNodeList = workbook.SelectNodes("/ss:Workbook/ss:Worksheet/ss:Table/ss:Row", names)
        ' The expected row count is one header row plus one row per grid row.
        Assert.Equal(Checked.Grid.Rows.Count + 1, rows.Count)
        Dim header As New List(Of String)
        For Each cell As Xml.XmlNode In rows(0).SelectNodes("ss:Cell", names)
            header.Add(cell.InnerText)
        Next
        Assert.Contains("ผลการตรวจสอบ", header)
        For r As Integer = 0 To Checked.Grid.Rows.Count - 1
            Dim cells As Xml.XmlNodeList = rows(r + 1).SelectNodes("ss:Cell", names)
            Assert.Equal(header.Count, cells.Count)
            For Each column As DataColumn In Checked.Grid.Columns
                Dim value As Object = Checked.Grid.Rows(r)(column)
                ' A grid column that is left out of the header must hold DBNull in every row.
                If header.Contains(column.ColumnName) Then
                    Assert.Equal(value.ToString, cells(header.IndexOf(column.ColumnName)).InnerText)
                Else
                    Assert.True(IsDBNull(value))
                End If
            Next
        Next
    End Sub
End Class
