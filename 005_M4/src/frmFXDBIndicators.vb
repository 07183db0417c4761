' Lets the user pick which indicators a ctlFXDB shows and edit each indicator's parameters. The
' constructor fills the checked list from the basic or pro name table and ticks the entries
' already in the caller's list; IndicatorTypeByName turns list text back into
' ctlFXDB.IndicatorType values. Double-clicking an entry opens frmCustomIndicProps, seeded from
' the parent's dictParams, and on OK passes the edited values to the matching Apply method on the
' parent. The checkTracker field carries that dialog result into the next CheckedChanged event,
' and on closing the checked entries are copied into lstMyIndicators for the caller to read.
Imports Nevron.UI.WinForm.Controls

Public Class frmFXDBIndicators

  ''' <summary>
  ''' These strings are both the visible item text and the Select Case keys in the handlers and
  ''' lookups, so editing one changes the display and the matching together.
  ''' </summary>
  Private Const SWEET_SPOT_LINES_London As String = "Sweet Spot Lines London Session"
  Private Const SWEET_SPOT_LINES_USA As String = "Sweet Spot Lines USA Session"
  Private Const SWEET_SPOT_LINES_Asian As String = "Sweet Spot Lines Asian Session"
  Private Const THREE_BAR_REVERSAL As String = "3 Bar Reversal"
  Private Const DYNAMIC_RS As String = "Dynamic RS"
  Private Const SIGNALS As String = "Signals"
  Private Const FXT_BARS As String = "FXT Bars"
  Private Const TMETER As String = "TMeter"
  Private Const CANDLES As String = "Candles"
  Private Const FXT_MAP As String = "FXT Map"
  Private Const MATRIX As String = "Matrix"
  Private Const TP_DOTS As String = "TP Dots"

  ''' <summary>
  ''' The basic table has nine names; the pro table below repeats them and appends FXT Map, Matrix
  ''' and TP Dots, for twelve.
  ''' </summary>
  Private lstBasicIndicators() As String = {SWEET_SPOT_LINES_London, _
                                            SWEET_SPOT_LINES_USA, _
                                            SWEET_SPOT_LINES_Asian, _
                                            THREE_BAR_REVERSAL, _
                                            DYNAMIC_RS, _
                                            SIGNALS, _
                                            FXT_BARS, _
                                            TMETER, _
                                            CANDLES}
  Private lstProIndicators() As String = {SWEET_SPOT_LINES_London, _
                                          SWEET_SPOT_LINES_USA, _
                                          SWEET_SPOT_LINES_Asian, _
                                          THREE_BAR_REVERSAL, _
                                          DYNAMIC_RS, _
                                          SIGNALS, _
                                          FXT_BARS, _
                                          TMETER, _
                                          CANDLES, _
                                          FXT_MAP, _
                                          MATRIX, _
                                          TP_DOTS}

  Private m_ctlParent As ctlFXDB
  ''' <summary>
  ''' Nothing means no dialog result is pending; True or False is the outcome of the last parameter
  ''' dialog, used once and then reset by lstIndicators_CheckedChanged.
  ''' </summary>
  Private checkTracker As Nullable(Of Boolean) = Nothing
  ''' <summary>
  ''' Public so the caller can read the final choice after the form closes; it starts as a copy of
  ''' the present indicators and is rebuilt from the checked items in FormClosing.
  ''' </summary>
  Public lstMyIndicators As New List(Of ctlFXDB.IndicatorType)

  Public Sub New(ByVal oFXDB As ctlFXDB, ByVal lstPresentIndicators As List(Of ctlFXDB.IndicatorType), Optional ByVal Pro As Boolean = False)
    ' InitializeComponent has to run first, because the palette assignment and lstIndicators below
    ' need the designer-created controls.
    Me.InitializeComponent()
    Me.Palette = M4.frmMain.NevronPalette
    ' Kept for the double-click handler, which reads dictParams from it and calls its Apply
    ' methods.
    m_ctlParent = oFXDB

    ' copy current set
    lstMyIndicators.AddRange(lstPresentIndicators)

    ' init user choices
    If Pro Then
      ' Pro only decides which name table is shown; both tables use the same constants, so the
      ' lookups further down serve either mode.
      Me.lstIndicators.Items.AddRange(lstProIndicators)
    Else
      Me.lstIndicators.Items.AddRange(lstBasicIndicators)
    End If
    ' reflect current status on UI
    For i As Integer = 0 To Me.lstIndicators.Items.Count - 1
      ' Each item's text is mapped back to a type before the membership test, e.g. "TMeter"
      ' becomes IndicatorType.TMeter and is ticked if the caller's list holds TMeter.
      If lstPresentIndicators.Contains(IndicatorTypeByName(lstIndicators.Items.Item(i).Text)) Then lstIndicators.Items.Item(i).Checked = True
    Next i
  End Sub

  Private Sub lstIndicators_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstIndicators.MouseDoubleClick
    Dim params As frmCustomIndicProps = Nothing

    ' With no selected item, a double-click on empty space does nothing.
    If lstIndicators.SelectedItem Is Nothing Then Exit Sub
    ' The three session entries open the dialog typed as SweetSpotLines, but each one seeds it
    ' from its own session key in dictParams.
    Select Case lstIndicators.SelectedItem.ToString

      Case CANDLES
        ' Candles, FXT Bars and Signals only show a message and leave params as Nothing.
        MessageBox.Show("Not implemented yet.", "Under construction", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

      Case DYNAMIC_RS
        params = New frmCustomIndicProps(ctlFXDB.IndicatorType.DynamicRS, m_ctlParent.dictParams(ctlFXDB.IndicatorType.DynamicRS))

      Case FXT_BARS
        MessageBox.Show("Not implemented yet.", "Under construction", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

      Case FXT_MAP
        params = New frmCustomIndicProps(ctlFXDB.IndicatorType.FXTMap, m_ctlParent.dictParams(ctlFXDB.IndicatorType.FXTMap))

      Case MATRIX

      Case SIGNALS
        MessageBox.Show("Not implemented yet.", "Under construction", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

      Case SWEET_SPOT_LINES_London
        params = New frmCustomIndicProps(ctlFXDB.IndicatorType.SweetSpotLines, m_ctlParent.dictParams(ctlFXDB.IndicatorType.SweetSpotLinesLondonSession))

      Case SWEET_SPOT_LINES_USA
        params = New frmCustomIndicProps(ctlFXDB.IndicatorType.SweetSpotLines, m_ctlParent.dictParams(ctlFXDB.IndicatorType.SweetSpotLinesUSASession))

      Case SWEET_SPOT_LINES_Asian
        params = New frmCustomIndicProps(ctlFXDB.IndicatorType.SweetSpotLines, m_ctlParent.dictParams(ctlFXDB.IndicatorType.SweetSpotLinesAsianSession))
      Case THREE_BAR_REVERSAL
        params = New frmCustomIndicProps(ctlFXDB.IndicatorType.ThreeBarReversal, m_ctlParent.dictParams(ctlFXDB.IndicatorType.ThreeBarReversal))

      Case TMETER
        params = New frmCustomIndicProps(ctlFXDB.IndicatorType.TMeter, m_ctlParent.dictParams(ctlFXDB.IndicatorType.TMeter))

      Case TP_DOTS
        params = New frmCustomIndicProps(ctlFXDB.IndicatorType.TPDots, m_ctlParent.dictParams(ctlFXDB.IndicatorType.TPDots))

    End Select
    ' actual call if params form is instantiated: case handled
    If params Is Nothing Then
      ' Reached by every entry that created no dialog (Candles, FXT Bars, Signals, Matrix), so
      ' checkTracker keeps whatever value it had.
      Exit Sub
    Else
      ' load instance of the new form with parameters
      checkTracker = (params.ShowDialog(Me) = Windows.Forms.DialogResult.OK)
      ' checkTracker is True only when the dialog returned OK; it stays set until the next
      ' CheckedChanged event consumes it.
      If checkTracker Then
        ' successful dialog: reload
        Select Case params.Type
          ' Dispatch uses the dialog's Type, not the list text, so all three session entries
          ' arrive here: items 0 to 2 are converted to colours and item 3 through CSByte.
          Case ctlFXDB.IndicatorType.SweetSpotLines
            m_ctlParent.ApplySweetSpotLines(CType(params.Parameters.Item(0), Drawing.Color), _
                                            CType(params.Parameters.Item(1), Drawing.Color), _
                                            CType(params.Parameters.Item(2), Drawing.Color), _
                                            CSByte(params.Parameters.Item(3)))
          ' These case labels have no statements, so a dialog of any of these types applies
          ' nothing to the parent.
          Case ctlFXDB.IndicatorType.SweetSpotLinesAsianSession
          Case ctlFXDB.IndicatorType.SweetSpotLinesLondonSession
          Case ctlFXDB.IndicatorType.SweetSpotLinesUSASession
          Case ctlFXDB.IndicatorType.ThreeBarReversal
            ' The indices read here must follow the order in which frmCustomIndicProps fills
            ' Parameters; if an item cannot be converted to the requested type, CType throws.
            m_ctlParent.ApplyThreeBarReversal(CType(params.Parameters.Item(0), UInteger), _
                                              CType(params.Parameters.Item(1), UInteger), _
                                              CType(params.Parameters.Item(2), Single), _
                                              CType(params.Parameters.Item(3), Single), _
                                              CType(params.Parameters.Item(4), Single), _
                                              CType(params.Parameters.Item(5), Boolean), _
                                              CType(params.Parameters.Item(6), Boolean))
          Case ctlFXDB.IndicatorType.DynamicRS
            ' Dynamic RS takes a single Integer, read from item 0.
            m_ctlParent.ApplyDynamicRS(CType(params.Parameters.Item(0), Integer))
          Case ctlFXDB.IndicatorType.FXTBars
          Case ctlFXDB.IndicatorType.Signals
          Case ctlFXDB.IndicatorType.TMeter
            m_ctlParent.ApplyTMeter(CType(params.Parameters.Item(0), UInteger), _
                                    CType(params.Parameters.Item(1), UInteger), _
                                    CType(params.Parameters.Item(2), Double), _
                                    CType(params.Parameters.Item(3), UInteger), _
                                    CType(params.Parameters.Item(4), Boolean))
          Case ctlFXDB.IndicatorType.Candles
          Case ctlFXDB.IndicatorType.FXTMap
            m_ctlParent.ApplyFXTMap(CType(params.Parameters.Item(0), UInteger), _
                                    CType(params.Parameters.Item(1), Drawing.Color), _
                                    CType(params.Parameters.Item(2), Drawing.Color), _
                                    CType(params.Parameters.Item(3), Drawing.Color))
          Case ctlFXDB.IndicatorType.Matrix
          Case ctlFXDB.IndicatorType.TPDots
            m_ctlParent.ApplyTPDots(CType(params.Parameters.Item(0), UInteger), _
                                    CType(params.Parameters.Item(1), Boolean), _
                                    CType(params.Parameters.Item(2), Boolean))
        End Select
      End If
      ' A form shown with ShowDialog is not disposed when it closes, so it is released here after
      ' its Parameters have been read.
      params.Dispose()
    End If
  End Sub
  Private Sub lstIndicators_CheckedChanged(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.NListBoxItemCheckEventArgs) Handles lstIndicators.CheckedChanged
    ' Nullable.Equals(Nothing) is True only when no value is set, so with no pending dialog result
    ' the user's check change is left as it is.
    If checkTracker.Equals(Nothing) Then
      Exit Sub
    End If

    ' After OK the item is forced to checked; otherwise the incoming state is inverted, so the
    ' check change that accompanies a cancelled dialog is undone.
    If checkTracker Then
      e.Checked = checkTracker
    Else
      e.Checked = Not e.Checked
    End If

    ' Resetting here makes each dialog result affect only one check event.
    checkTracker = Nothing
  End Sub
  Private Sub frmFXDBIndicators_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' The list is rebuilt from scratch, so any type from the caller's list that has no entry in
    ' the shown table (e.g. FXT Map in basic mode) is not in lstMyIndicators after closing.
    lstMyIndicators.Clear()
    For i As Integer = 0 To Me.lstIndicators.CheckedItems.Length - 1
      ' Checked items are added in list order, each one mapped through IndicatorTypeByName.
      lstMyIndicators.Add(IndicatorTypeByName(lstIndicators.CheckedItems(i).ToString))
    Next
  End Sub
  ''' <summary>
  ''' Inverse of IndicatorTypeByName for the twelve named types; SweetSpotLines and any other value
  ''' fall through Case Else and return String.Empty.
  ''' </summary>
  Private Function IndicatorNameByType(ByVal tp As ctlFXDB.IndicatorType) As String
    Select Case tp
      Case ctlFXDB.IndicatorType.Candles
        Return CANDLES

      Case ctlFXDB.IndicatorType.DynamicRS
        Return DYNAMIC_RS

      Case ctlFXDB.IndicatorType.FXTBars
        Return FXT_BARS

      Case ctlFXDB.IndicatorType.FXTMap
        Return FXT_MAP

      Case ctlFXDB.IndicatorType.Matrix
        Return MATRIX

      Case ctlFXDB.IndicatorType.Signals
        Return SIGNALS

      Case ctlFXDB.IndicatorType.SweetSpotLinesUSASession
        Return SWEET_SPOT_LINES_USA

      Case ctlFXDB.IndicatorType.SweetSpotLinesLondonSession
        Return SWEET_SPOT_LINES_London

      Case ctlFXDB.IndicatorType.SweetSpotLinesAsianSession
        Return SWEET_SPOT_LINES_Asian

      Case ctlFXDB.IndicatorType.ThreeBarReversal
        Return THREE_BAR_REVERSAL

      Case ctlFXDB.IndicatorType.TMeter
        Return TMETER

      Case ctlFXDB.IndicatorType.TPDots
        Return TP_DOTS

      Case Else

    End Select
    Return String.Empty
  End Function
  ''' <summary>
  ''' Maps list text to its type; any text that matches no constant, e.g. "Foo", returns
  ''' IndicatorType.SweetSpotLines.
  ''' </summary>
  Private Function IndicatorTypeByName(ByVal name As String) As ctlFXDB.IndicatorType
    Select Case name
      Case CANDLES
        Return ctlFXDB.IndicatorType.Candles

      Case DYNAMIC_RS
        Return ctlFXDB.IndicatorType.DynamicRS

      Case FXT_BARS
        Return ctlFXDB.IndicatorType.FXTBars

      Case FXT_MAP
        Return ctlFXDB.IndicatorType.FXTMap

      Case MATRIX
        Return ctlFXDB.IndicatorType.Matrix

      Case SIGNALS
        Return ctlFXDB.IndicatorType.Signals

      Case SWEET_SPOT_LINES_London
        Return ctlFXDB.IndicatorType.SweetSpotLinesLondonSession

      Case SWEET_SPOT_LINES_Asian
        Return ctlFXDB.IndicatorType.SweetSpotLinesAsianSession

      Case SWEET_SPOT_LINES_USA
        Return ctlFXDB.IndicatorType.SweetSpotLinesUSASession

      Case THREE_BAR_REVERSAL
        Return ctlFXDB.IndicatorType.ThreeBarReversal

      Case TMETER
        Return ctlFXDB.IndicatorType.TMeter

      Case TP_DOTS
        Return ctlFXDB.IndicatorType.TPDots

      Case Else
        Return ctlFXDB.IndicatorType.SweetSpotLines
    End Select
  End Function
End Class
