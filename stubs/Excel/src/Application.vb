' Stands in for Microsoft Excel's Application automation object: the program creates it with
' CreateObject("Excel.Application") (found through the ProgId) and finds it again with
' GetObject(, "Excel.Application") (see M4/ExcelGetObject.vb). Workbooks and cells live in memory.
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Private Shared s_running As Application
        Private ReadOnly m_workbooks As Workbooks

        Public Sub New()
            m_workbooks = New Workbooks()
            s_running = Me
        End Sub

        ''' <summary>
        ''' The Excel the program started last, which stays running for the rest of the process, as
        ''' Excel stays open after automation lets go of it.
        ''' </summary>
        Public Shared ReadOnly Property Running As Application
            Get
                Return s_running
            End Get
        End Property

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return m_workbooks
            End Get
        End Property

        Public Property Visible As Boolean

        ''' <summary>
        ''' The first sheet of the workbook added last, or Nothing when no workbook is open.
        ''' </summary>
        Public ReadOnly Property ActiveSheet As Object
            Get
                If m_workbooks.Active Is Nothing Then Return Nothing
                Return m_workbooks.Active.Worksheets(1)
            End Get
        End Property

        ''' <summary>
        ''' Asks the user for a value. With Type 8 the answer is a cell reference on the active sheet
        ''' ("A1:E20", "$A$1:$E$20" or "Sheet!A1:E20") and a Range is returned; other types return
        ''' the text typed. Cancel returns False.
        ''' </summary>
        Public Function InputBox(ByVal Prompt As String, Optional ByVal Title As Object = Nothing, Optional ByVal [Default] As Object = Nothing,
                                 Optional ByVal Left As Object = Nothing, Optional ByVal Top As Object = Nothing, Optional ByVal HelpFile As Object = Nothing,
                                 Optional ByVal HelpContextID As Object = Nothing, Optional ByVal Type As Object = Nothing) As Object
            Dim sheet As Worksheet = DirectCast(ActiveSheet, Worksheet)
            Dim wantRange As Boolean = Type IsNot Nothing AndAlso CInt(Type) = 8
            Dim text As String = If([Default] Is Nothing, "", CStr([Default]))
            If wantRange AndAlso text = "" AndAlso sheet IsNot Nothing Then text = sheet.UsedRange.Address
            Do
                text = Ask(Prompt, If(Title Is Nothing, "Input", CStr(Title)), text)
                If text Is Nothing Then Return False
                If Not wantRange Then Return text
                Dim answer As Range = If(sheet Is Nothing, Nothing, sheet.ParseAddress(text))
                If answer IsNot Nothing Then Return answer
                MessageBox.Show("The reference typed is not valid.", "Excel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Loop
        End Function

        Private Shared Function Ask(ByVal prompt As String, ByVal title As String, ByVal text As String) As String
            Using f As New Form(), lbl As New Label(), txt As New TextBox(), ok As New Button(), cancel As New Button()
                f.Text = title
                f.FormBorderStyle = FormBorderStyle.FixedDialog
                f.StartPosition = FormStartPosition.CenterScreen
                f.ClientSize = New Size(420, 150)
                f.MinimizeBox = False
                f.MaximizeBox = False
                lbl.Text = prompt
                lbl.SetBounds(10, 10, 400, 60)
                txt.Text = text
                txt.SetBounds(10, 78, 400, 22)
                ok.Text = "OK"
                ok.DialogResult = DialogResult.OK
                ok.SetBounds(250, 112, 75, 26)
                cancel.Text = "Cancel"
                cancel.DialogResult = DialogResult.Cancel
                cancel.SetBounds(335, 112, 75, 26)
                f.Controls.AddRange(New Control() {lbl, txt, ok, cancel})
                f.AcceptButton = ok
                f.CancelButton = cancel
                If f.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return txt.Text
            End Using
        End Function
    End Class

    Public Class Workbooks
        Friend Active As Workbook

        ''' <summary>
        ''' A new workbook with one empty sheet, "Sheet1"; it becomes the active workbook.
        ''' </summary>
        Public Function Add() As Workbook
            Active = New Workbook()
            Return Active
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly m_sheets As New Sheets()

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return m_sheets
            End Get
        End Property
    End Class

    Public Class Sheets
        Private ReadOnly m_items As New List(Of Worksheet) From {New Worksheet("Sheet1")}

        ''' <summary>
        ''' A sheet by its position from 1 or by its name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Return m_items.Find(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                End If
                Return m_items(CInt(Index) - 1)
            End Get
        End Property
    End Class

End Namespace
