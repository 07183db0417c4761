''' <summary>
''' Lets the user pick a time zone from the system list and stores the choice as the "TimeZone"
''' setting through frmMain. Load fills the combo with time zone Ids sorted by
''' GetSensibleSortedTimeZones and preselects the saved setting, which defaults to "Central Standard
''' Time". Apply saves the combo text and closes the form.
''' </summary>
Public Class frmTimeZone

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Palette = M4.frmMain.NevronPalette
    End Sub
    Private Sub frmTimeZone_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim timeZones As List(Of TimeZoneInfo) = GetSensibleSortedTimeZones()
        For Each info As TimeZoneInfo In timeZones
            cmbTimeZone.Items.Add(info.Id)
        Next

        ' If the saved Id is not in the list, IndexOf returns -1, which leaves the combo with no
        ' selection.
        cmbTimeZone.SelectedIndex = cmbTimeZone.Items.IndexOf(M4.frmMain.GetM4Setting("TimeZone", "Central Standard Time"))

    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Dim oldTimeZone As String = cmbTimeZone.Text

        ' Saves whatever text the combo shows, so an empty selection is stored as an empty string.
        M4.frmMain.SaveM4Setting("TimeZone", cmbTimeZone.Text)

        MessageBox.Show("Selected time zone will reflect in the relative strength chart immediately. Reload the FXDB and other charts to see the time zone change.", "Time zone", MessageBoxButtons.OK)

        Me.Close()
    End Sub

    Public Function GetSensibleSortedTimeZones() As List(Of TimeZoneInfo)
        Dim timeZones As New List(Of TimeZoneInfo)(TimeZoneInfo.GetSystemTimeZones())
        timeZones.Sort(AddressOf CompareTimeZones)

        Return timeZones
    End Function
    ''' <summary>
    ''' Ordinal comparison orders by raw character codes and does not depend on the current culture.
    ''' </summary>
    Private Function CompareTimeZones(ByVal left As TimeZoneInfo, ByVal right As TimeZoneInfo) As Integer
        Return String.CompareOrdinal(left.Id, right.Id)
    End Function
End Class
