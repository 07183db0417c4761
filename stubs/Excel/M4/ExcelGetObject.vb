' Stands in for the runtime's GetObject when the program looks for the running Excel
' (GetObject(, "Excel.Application") in ctlChart.ImportFromExcel): Mono keeps no table of running
' COM objects, so the Excel stand-in started by CreateObject is returned. Any other request is
' handed on to the runtime's GetObject. Compiled into the program (M4.vbproj), where it takes the
' place of Microsoft.VisualBasic.Interaction.GetObject for the program's own code.
Module ExcelGetObject

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        Dim running As Global.Microsoft.Office.Interop.Excel.Application = Global.Microsoft.Office.Interop.Excel.Application.Running
        If String.IsNullOrEmpty(PathName) AndAlso String.Equals([Class], "Excel.Application", StringComparison.OrdinalIgnoreCase) AndAlso running IsNot Nothing Then
            Return running
        End If
        Return Global.Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function

End Module
