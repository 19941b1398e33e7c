' Validates one imported questionnaire row at a time against lists of IDs loaded from reference
' tables. IntitialArrayList must run first, because it fills each ArrayList with the trimmed key
' values of one REF_ table. The Check_ methods walk fixed ranges of source columns and route each
' column through a helper check. Each helper copies the trimmed value from column n of the first
' DataSet table into drwTmp column n+1. Column 0 of drwTmp collects comma-terminated error
' messages, and chkflag is set to 1 on any failure and never reset here. Check_35 uses the
' QN_REQUIRE_EDU answer to decide which education sections are checked.
Option Explicit On 
Imports System.Data.OleDb
Namespace clsCheckQuestionaire
Public Class CheckFieldQuestionaire
    Private ObjAdap As OleDbDataAdapter
    ''' <summary>
    ''' CheckField declares its own local ObjCmSelect, so running it never sets this field.
    ''' </summary>
    Private ObjCmSelect As OleDbCommand

    ' Declare ArrayList for check field table reference.
    Public AlUniv As ArrayList = New ArrayList()                        '' ShortUniv field no.2 basic information'
    ''' <summary>
    ''' Every list starts empty and is replaced with a new list by IntitialArrayList. Until then,
    ''' any coded value is reported as invalid. The lists hold trimmed strings, so lookups compare
    ''' text, not numbers.
    ''' </summary>
    Public ALProvince As ArrayList = New ArrayList()                    '' ProvinceID basic information'
    Public ALQnWorkStatus As ArrayList = New ArrayList()                '' field QN_WORK_STATUS ข้อ 3'
    Public ALQnTalent As ArrayList = New ArrayList()                    '' field QN_TALENT ข้อ 6'
    Public ALQnOccup As ArrayList = New ArrayList()                     '' field QN_OCCUP_TYPE ข้อ 3.1'
    Public ALQnWorkSatisfy As ArrayList = New ArrayList()               '' field QN_WORK_SATISFY ข้อ 3.1'
    Public ALQnTimeFindWork As ArrayList = New ArrayList()              '' field QN_TIME_FINDWORK ข้อ 3.1'
    Public ALQnApplyEdu As ArrayList = New ArrayList()                  '' field QN_APPLY_EDU ข้อ 3.1'
    Public ALQnCauseNoWork As ArrayList = New ArrayList()               '' field QN_CAUSE_NOWORK ข้อ 3.3'
    Public ALQnProbFindWork As ArrayList = New ArrayList()              '' field QN_PROB_FINDWORK ข้อ 3.3'
    Public ALLev As ArrayList = New ArrayList()                         '' field QN_LEVEL_EDU ข้อ 4.1'
    Public ALQnCauseEdu As ArrayList = New ArrayList()                  '' field QN_CAUSE_EDU ข้อ 4.1'
    Public ALQnProbEdu As ArrayList = New ArrayList()                   '' field QN_PROB_EDU ข้อ 4.1' 

    ' ข้อมูลนำเข้าระบบ(ส่วนของแบบสอบถาม)'
    Public ALCitizen As ArrayList = New ArrayList()                     '' field QN_CITIZEN ข้อ 10'
    Public ALMatchEdu As ArrayList = New ArrayList()                    '' field QN_MATCH_EDU ข้อ 16'
    Public ALRequireEdu As ArrayList = New ArrayList()                  '' field QN_REQUIRE_EDU ข้อ 17'
    ''' <summary>
    ''' Checks the first column of the QN_PROGRAM_EDU pair; ALProgram checks the column after it,
    ''' and only when the first column equals 2.
    ''' </summary>
    Public ALProgramEdu As ArrayList = New ArrayList()                  '' field QN_PROGRAM_EDU_ID ข้อ 17.1'
    Public ALProgram As ArrayList = New ArrayList()                     '' field PROGRAM_ID ใน REG_PROGRAM_EDU ข้อ 17.1'
    Public ALTypeUniv As ArrayList = New ArrayList()
    ''' <summary>
    ''' One list serves all six added-program columns, 43 to 48.
    ''' </summary>
    Public ALAddProgram As ArrayList = New ArrayList()
    Public ALPosType As ArrayList = New ArrayList()
    Public ALPosition As ArrayList = New ArrayList()

    ''' <summary>
    ''' The connection must already be open, since CheckField executes a reader on it. Each
    ''' assignment swaps in a new list that reflects the table at the time of the call. An exception
    ''' from any query leaves the later lists as they were.
    ''' </summary>
    Public Sub IntitialArrayList(ByVal ObjCn As OleDbConnection)
        AlUniv = CheckField(ObjCn, "REF_UNIV", "UNIV_ID")
        ALProvince = CheckField(ObjCn, "REF_PROVINCE", "PROVINCE_ID")
        ALQnWorkStatus = CheckField(ObjCn, "REF_QN_WORK_STATUS", "STATUS_ID")
        ALQnTalent = CheckField(ObjCn, "REF_QN_TALENT", "TALENT_ID")
        ALPosType = CheckField(ObjCn, "REF_POSTYPE", "POSTYPE_ID")
        ALPosition = CheckField(ObjCn, "REF_POSITION", "POS_ID")
        ALQnOccup = CheckField(ObjCn, "REF_QN_OCCUP", "OCCUP_ID")
        ALQnWorkSatisfy = CheckField(ObjCn, "REF_QN_WORK_SATISFY", "WORK_SATISFY_ID")
        ALQnTimeFindWork = CheckField(ObjCn, "REF_QN_TIME_FINDWORK", "QN_TIME_FINDWORK_ID")
        ALQnApplyEdu = CheckField(ObjCn, "REF_QN_APPLY_EDU", "APPLY_ID")
        ALQnCauseNoWork = CheckField(ObjCn, "REF_QN_CAUSE_NOWORK", "NOWORK_ID")
        ALQnProbFindWork = CheckField(ObjCn, "REF_QN_PROB_FINDWORK", "PROB_ID")
        ALLev = CheckField(ObjCn, "REF_LEV", "LEV_ID")
        ALQnCauseEdu = CheckField(ObjCn, "REF_QN_CAUSE_EDU", "QN_CAUSE_EDU_ID")
        ALQnProbEdu = CheckField(ObjCn, "REF_QN_PROB_EDU", "PROB_EDU_ID")
        ALProgram = CheckField(ObjCn, "REF_PROGRAM", "PROGRAM_ID")
        ALMatchEdu = CheckField(ObjCn, "REF_QN_MATCH_EDU", "MATCH_EDU_ID")
        ALRequireEdu = CheckField(ObjCn, "REF_QN_REQUIRE_EDU", "REQUIRE_EDU_ID")
        ALProgramEdu = CheckField(ObjCn, "REF_QN_PROGRAM_EDU_ID", "PROGRAM_EDU_ID")
        ALTypeUniv = CheckField(ObjCn, "REF_QN_TYPE_UNIV", "TYPE_UNIV_ID")
        ALAddProgram = CheckField(ObjCn, "REF_QN_ADDPROGRAM", "ADDPROGRAM_ID")
    End Sub
    ''' <summary>
    ''' Handles source columns 4 to 29. Coded columns must be numeric and present in their list.
    ''' Column 18 only has to be non-empty, and column 24 must be a non-empty whole number. The
    ''' remaining columns are copied without checks.
    ''' </summary>
    Public Sub Check_5_To_30(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByRef chkflag As Integer)
        CheckRecordOneField(Ds, drwTmp, iRow, 4, " รหัสประเภทงาน(QN_OCCUP_TYPE) ", ALQnOccup, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 5)
        CheckRecordOneField(Ds, drwTmp, iRow, 6, " รหัสความสามารถพิเศษ(QN_TALENT) ", ALQnTalent, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 7)
        CheckRecordOneField(Ds, drwTmp, iRow, 8, " รหัสประเภทตำแหน่งงาน(QN_POSTYPE_ID)", ALPosType, chkflag)
        ' Column 9 uses the Special variant, so a decimal such as "12.5" passes the numeric test
        ' but still needs an exact text match in ALPosition.
        CheckRecordOneFieldSpecial(Ds, drwTmp, iRow, 9, " รหัสตำแหน่งงาน(QN_POS_ID)", ALPosition, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 10)
        NoneCheckRecord(Ds, drwTmp, iRow, 11)
        NoneCheckRecord(Ds, drwTmp, iRow, 12)
        NoneCheckRecord(Ds, drwTmp, iRow, 13)
        NoneCheckRecord(Ds, drwTmp, iRow, 14)
        NoneCheckRecord(Ds, drwTmp, iRow, 15)
        NoneCheckRecord(Ds, drwTmp, iRow, 16)
        NoneCheckRecord(Ds, drwTmp, iRow, 17)
        CheckRecordNormal(Ds, drwTmp, iRow, 18, " อำเภอ/เขต", 1, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 19, " รหัสจังหวัด", ALProvince, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 20)
        NoneCheckRecord(Ds, drwTmp, iRow, 21)
        NoneCheckRecord(Ds, drwTmp, iRow, 22)
        NoneCheckRecord(Ds, drwTmp, iRow, 23)
        CheckRecordNormal(Ds, drwTmp, iRow, 24, " เงินเดือน", 2, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 25, " ความพอใจต่องานที่ทำ(QN_WORK_SATISFY) ", ALQnWorkSatisfy, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 26)
        CheckRecordOneField(Ds, drwTmp, iRow, 27, " ระยะเวลาในการหางานทำ(QN_TIME_FINDWORK)", ALQnTimeFindWork, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 28, " งานที่ทำตรงกับสาขาที่สำเร็จ(QN_MATCH_EDU)", ALMatchEdu, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 29, " ฟิลด์ QN_APPLY_EDU ", ALQnApplyEdu, chkflag)
    End Sub
    ''' <summary>
    ''' Handles columns 30 to 33: each coded answer is looked up, and the column after it is copied
    ''' unchecked.
    ''' </summary>
    Public Sub Check_31_To_34(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByRef chkflag As Integer)
        CheckRecordOneField(Ds, drwTmp, iRow, 30, " เหตุผลที่ยังไม่ได้ทำงาน(QN_CAUSE_NOWORK) ", ALQnCauseNoWork, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 31)
        CheckRecordOneField(Ds, drwTmp, iRow, 32, " ปัญหาในการหางานทำ(QN_PROB_FINDWORK) ", ALQnProbFindWork, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 33)
    End Sub
    Public Sub Check_35(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByRef chkflag As Integer)
        Dim tmp As Object
        Dim valBigint As Long
        Dim tmpValue As Object
        Dim ex As Exception

        ' Source column 34 holds QN_REQUIRE_EDU. A value of 1 runs both education sections, and 2
        ' runs only Check_44_To_53. Any other listed value runs neither section, so drwTmp columns
        ' 36 to 53 stay as they were.
        tmp = Trim(Ds.Tables(0).Rows(iRow).Item(34).ToString)
        drwTmp(35) = tmp
        If Not CheckingDBNull(tmp) Then
            Try
                valBigint = Convert.ToInt64(tmp)
                tmpValue = ALRequireEdu.IndexOf(tmp)
                If tmpValue = -1 Then
                    drwTmp(0) += " ฟิลด์ QN_REQUIRE_EDU ไม่ถูกต้อง,"
                    chkflag = 1
                Else
                    ' Reached only after the value parsed as Int64 and was found in ALRequireEdu;
                    ' the trimmed string is compared numerically with 1 and 2.
                    If tmp = 1 Then
                        Check_36_To_43(Ds, drwTmp, iRow, chkflag)   '' ไม่อยู่ในภาษาสาขา ฟิลด์ QN_REQUIRE_EDU = 1'
                        Check_44_To_53(Ds, drwTmp, iRow, chkflag)   '' ไม่อยู่ในภาษาสาขา ฟิลด์ QN_REQUIRE_EDU = 1'
                    ElseIf tmp = 2 Then
                        Check_44_To_53(Ds, drwTmp, iRow, chkflag)
                    End If
                End If
            Catch ex
                ' Convert.ToInt64 throws both on text that is not an integer and on values outside
                ' the Int64 range; both cases produce this message.
                drwTmp(0) += " ฟิลด์ QN_REQUIRE_EDU ต้องเป็นตัวเลขเท่านั้น,"
                chkflag = 1
            End Try
        Else
            drwTmp(0) += " ฟิลด์ QN_REQUIRE_EDU เป็นค่าว่าง,"
            chkflag = 1
        End If
    End Sub

    ' Section 4.1 Edu Information Check procedure is below
    '' ตรวจสอบหากฟิลด์ QN_REQUIRE_EDU = 1'
    Public Sub Check_36_To_43(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByRef chkflag As Integer)
        CheckRecordOneField(Ds, drwTmp, iRow, 35, " ฟิลด์ QN_LEVEL_EDU ", ALLev, chkflag)
        ' When column 36 equals 2, source column 37 is copied to drwTmp(38) and must be "-" or a
        ' value in ALProgram. Otherwise column 37 is not copied, and the next check starts at 38.
        CheckRecordTwoFieldSpecial(Ds, drwTmp, iRow, 36, " ฟิลด์ QN_PROGRAM_EDU", ALProgramEdu, 2, chkflag, " ฟิลด์ QN_PROGRAM_EDU_ID ", ALProgram)
        CheckRecordOneField(Ds, drwTmp, iRow, 38, " ฟิลด์ QN_TYPE_UNIV ", ALTypeUniv, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 39, " เหตุผลที่ต้องการศึกษาต่อ(QN_CAUSE_EDU) ", ALQnCauseEdu, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 40)
        CheckRecordOneField(Ds, drwTmp, iRow, 41, " ปัญหาในการศึกษาต่อ(QN_PROB_EDU) ", ALQnProbEdu, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 42)
    End Sub
    '' ตรวจสอบหากฟิลด์ QN_REQUIRE_EDU = 2'
    Public Sub Check_44_To_53(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByRef chkflag As Integer)
        ' An empty cell is reported, so all six added-program columns must be filled whenever this
        ' section runs.
        CheckRecordOneField(Ds, drwTmp, iRow, 43, " ฟิลด์ QN_ADDPROGRAM1 ", ALAddProgram, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 44, " ฟิลด์ QN_ADDPROGRAM2 ", ALAddProgram, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 45, " ฟิลด์ QN_ADDPROGRAM3 ", ALAddProgram, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 46, " ฟิลด์ QN_ADDPROGRAM4 ", ALAddProgram, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 47, " ฟิลด์ QN_ADDPROGRAM5 ", ALAddProgram, chkflag)
        CheckRecordOneField(Ds, drwTmp, iRow, 48, " ฟิลด์ QN_ADDPROGRAM6 ", ALAddProgram, chkflag)
        NoneCheckRecord(Ds, drwTmp, iRow, 49)
        NoneCheckRecord(Ds, drwTmp, iRow, 50)
        NoneCheckRecord(Ds, drwTmp, iRow, 51)
        NoneCheckRecord(Ds, drwTmp, iRow, 52)
    End Sub

    ''' <summary>
    ''' Works like CheckRecordOneField with a follow-up column. When the value is in myAL and equals
    ''' CondValue, source column recItem+1 is copied to drwTmp(recItem+2) and must be non-empty. For
    ''' example, with CondValue 9, a cell "9" makes the next cell required, while "8" leaves it
    ''' uncopied.
    ''' </summary>
    Public Sub CheckRecordTwoField(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByVal recItem As Integer, ByVal StrValue As String, ByVal myAL As ArrayList, ByVal CondValue As Integer, ByRef chkflag As Integer)
        Dim tmp As Object
        Dim valBigint As Long
        Dim tmpValue As Object
        Dim tmpOthVal As Object
        Dim ex As Exception

        tmp = Trim(Ds.Tables(0).Rows(iRow).Item(recItem).ToString)
        drwTmp(recItem + 1) = tmp
        If Not CheckingDBNull(tmp) Then
            Try
                valBigint = Convert.ToInt64(tmp)
                tmpValue = myAL.IndexOf(tmp)
                If tmpValue = -1 Then
                    drwTmp(0) += StrValue & "ไม่ถูกต้อง,"
                    chkflag = 1
                ElseIf tmp = CondValue Then
                    tmpOthVal = Trim(Ds.Tables(0).Rows(iRow).Item(recItem + 1).ToString)
                    drwTmp(recItem + 2) = tmpOthVal
                    If CheckingDBNull(tmpOthVal) Then
                        drwTmp(0) += StrValue & " (อื่น ๆ) เป็นค่าว่าง,"
                        chkflag = 1
                    End If
                End If
            Catch ex
                drwTmp(0) += StrValue & "ต้องเป็นตัวเลขเท่านั้น,"
                chkflag = 1
            End Try
        Else
            drwTmp(0) += StrValue & "เป็นค่าว่าง,"
            chkflag = 1
        End If
    End Sub

    ''' <summary>
    ''' Core check for a coded field. It copies the trimmed cell, then reports it as empty,
    ''' non-numeric or not in myAL, adding at most one message per call.
    ''' </summary>
    Public Sub CheckRecordOneField(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByVal recItem As Integer, ByVal StrValue As String, ByVal myAL As ArrayList, ByRef chkflag As Integer)
        Dim tmp As Object
        Dim valBigint As Long
        Dim tmpValue As Object
        Dim ex As Exception
        tmp = Trim(Ds.Tables(0).Rows(iRow).Item(recItem).ToString)
        drwTmp(recItem + 1) = tmp
        If Not CheckingDBNull(tmp) Then
            Try
                ' The parsed number is discarded; the parse only rejects non-integers before the
                ' lookup.
                valBigint = Convert.ToInt64(tmp)
                ' IndexOf matches the trimmed text exactly. For example, "05" passes the Int64
                ' parse but is not found in a list holding "5".
                tmpValue = myAL.IndexOf(tmp)
                If tmpValue = -1 Then
                    drwTmp(0) += StrValue & "ไม่ถูกต้อง,"
                    chkflag = 1
                End If
            Catch ex
                drwTmp(0) += StrValue & "ต้องเป็นตัวเลขเท่านั้น,"
                chkflag = 1
            End Try
        Else
            drwTmp(0) += StrValue & "เป็นค่าว่าง,"
            chkflag = 1
        End If
    End Sub

    Public Sub CheckRecordOneFieldSpecial(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByVal recItem As Integer, ByVal StrValue As String, ByVal myAL As ArrayList, ByRef chkflag As Integer)
        Dim tmp As Object
        Dim valBigint As Long
        Dim tmpValue As Object
        Dim ex As Exception
        tmp = Trim(Ds.Tables(0).Rows(iRow).Item(recItem).ToString)
        drwTmp(recItem + 1) = tmp
        If Not CheckingDBNull(tmp) Then
            Try
                valBigint = Convert.ToDouble(CStr(tmp))
                tmpValue = myAL.IndexOf(tmp)
                If tmpValue = -1 Then
                    drwTmp(0) += StrValue & "ไม่ถูกต้อง,"
                    chkflag = 1
                End If
            Catch ex
                drwTmp(0) += StrValue & "ต้องเป็นตัวเลขเท่านั้น,"
                chkflag = 1
            End Try
        Else
            drwTmp(0) += StrValue & "เป็นค่าว่าง,"
            chkflag = 1
        End If
    End Sub

    ''' <summary>
    ''' cond selects the rule: 1 requires a non-empty value, 2 requires a non-empty whole number
    ''' within Int64, and any other value only copies the cell.
    ''' </summary>
    Public Sub CheckRecordNormal(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByVal recItem As Integer, ByVal StrValue As String, ByVal cond As Integer, ByRef chkflag As Integer)
        Dim tmp As Object
        Dim valBigint As Long
        Dim ex As Exception

        tmp = Trim(Ds.Tables(0).Rows(iRow).Item(recItem).ToString)
        drwTmp(recItem + 1) = tmp
        If cond = 1 Then
            If CheckingDBNull(tmp) Then
                drwTmp(0) += StrValue & "เป็นค่าว่าง,"
                chkflag = 1
            End If
        ElseIf cond = 2 Then
            If Not CheckingDBNull(tmp) Then
                Try
                    valBigint = Convert.ToInt64(tmp)
                Catch ex
                    drwTmp(0) += StrValue & "เป็นตัวเลขเท่านั้น,"
                    chkflag = 1
                End Try
            Else
                drwTmp(0) += StrValue & "เป็นค่าว่าง,"
                chkflag = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like CheckRecordTwoField, except the follow-up column is looked up in myAL1 instead of
    ''' tested for emptiness. A "-" skips the lookup. Any other follow-up text, including empty
    ''' text, must appear in myAL1, and a miss is reported under StrValue1.
    ''' </summary>
    Public Sub CheckRecordTwoFieldSpecial(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByVal recItem As Integer, ByVal StrValue As String, ByVal myAL As ArrayList, ByVal CondValue As Integer, ByRef chkflag As Integer, ByVal StrValue1 As String, ByVal myAL1 As ArrayList)
        Dim tmp As Object
        Dim valBigint As Long
        Dim tmpValue As Object
        Dim tmpOthVal As Object
        Dim tmpOthVal1 As Object
        Dim ex As Exception

        tmp = Trim(Ds.Tables(0).Rows(iRow).Item(recItem).ToString)
        drwTmp(recItem + 1) = tmp
        If Not CheckingDBNull(tmp) Then
            Try
                valBigint = Convert.ToInt64(tmp)
                tmpValue = myAL.IndexOf(tmp)
                If tmpValue = -1 Then
                    drwTmp(0) += StrValue & "ไม่ถูกต้อง,"
                    chkflag = 1
                ElseIf tmp = CondValue Then
                    tmpOthVal = Trim(Ds.Tables(0).Rows(iRow).Item(recItem + 1).ToString)
                    drwTmp(recItem + 2) = tmpOthVal
                    If tmpOthVal <> "-" Then
                        tmpOthVal1 = myAL1.IndexOf(tmpOthVal)
                        If tmpOthVal1 = -1 Then
                            drwTmp(0) += StrValue1 & " ไม่ถูกต้อง,"
                            chkflag = 1
                        End If
                    End If
                End If
            Catch ex
                drwTmp(0) += StrValue & "ต้องเป็นตัวเลขเท่านั้น,"
                chkflag = 1
            End Try
        Else
            drwTmp(0) += StrValue & "เป็นค่าว่าง,"
            chkflag = 1
        End If
    End Sub


    ''' <summary>
    ''' Copies the trimmed cell into its shifted output column without validation, so unchecked
    ''' fields still reach drwTmp.
    ''' </summary>
    Public Sub NoneCheckRecord(ByVal Ds As DataSet, ByRef drwTmp As DataRow, ByVal iRow As Integer, ByVal recItem As Integer)
        Dim tmp As Object
        tmp = Trim(Ds.Tables(0).Rows(iRow).Item(recItem).ToString)
        drwTmp(recItem + 1) = tmp
    End Sub

    ''' <summary>
    ''' Reads every CondField value from TableName in ascending order and returns them as trimmed
    ''' strings in a new ArrayList. The table and field names are placed into the SQL text as given.
    ''' NULL keys become empty strings through ToString. The return type is undeclared, so callers
    ''' receive Object.
    ''' </summary>
    Function CheckField(ByVal conn As OleDbConnection, ByVal TableName As String, ByVal CondField As String)
        Dim MyAL As New ArrayList, ObjCmSelect As OleDbCommand
        Dim _OleDbReader As OleDbDataReader
        ObjCmSelect = New OleDbCommand("Select " & CondField & " From " & TableName & " order by " & CondField & " asc", conn)
        _OleDbReader = ObjCmSelect.ExecuteReader
        While _OleDbReader.Read
            ' Values are trimmed here so they compare equal to the trimmed cell text passed to
            ' IndexOf.
            MyAL.Add(Trim(_OleDbReader.Item(0).ToString))
        End While
        _OleDbReader.Close()
        Return MyAL
    End Function

    ''' <summary>
    ''' Tests for an empty string rather than DBNull. Callers pass text that is already trimmed, so
    ''' a cell holding only spaces counts as empty.
    ''' </summary>
    Function CheckingDBNull(ByVal data As Object)
        If data = "" Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
