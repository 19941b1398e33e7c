Namespace ExcelUtil

    ''' <summary>
    ''' Form1.CreateWorkbook finds the embedded Excel.xsl beside this type.
    ''' </summary>
    Public Class WorkbookEngine
    End Class

End Namespace
