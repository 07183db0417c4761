' Builds a parameter dialog for one custom indicator at run time and writes the edited values back
' into the caller's parameter list. The constructor stores the indicator type and the passed
' ArrayList, then picks one builder method per type. Each builder reads the list by position,
' falls back to hard-coded defaults if reading throws, clamps values and adds named controls to
' the form. On OK, UpdateParameters finds those controls by the same names and refills the list in
' the same positional order. The builders, UpdateParameters and the checkbox handlers must
' therefore agree on both control names and element order.
Imports Nevron.UI.WinForm.Controls
Public Class frmCustomIndicProps

    ''' <summary>
    ''' Starts as an empty list, but the constructor replaces it with the caller's list object.
    ''' </summary>
    Private lstParams As New ArrayList
    Private indType As ctlFXDB.IndicatorType

    ''' <summary>
    ''' Returns the list object itself, so the caller sees the values UpdateParameters wrote.
    ''' </summary>
    Public ReadOnly Property Parameters() As ArrayList
        Get
            Return lstParams
        End Get
    End Property

    Public ReadOnly Property Type() As ctlFXDB.IndicatorType
        Get
            Return indType
        End Get
    End Property

    Public Sub New(ByVal indicatorType As ctlFXDB.IndicatorType, ByVal lstInputParams As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Palette = frmMain.NevronPalette

        indType = indicatorType
        ' The reference is kept rather than copied, so clearing and refilling the list in
        ' UpdateParameters changes the caller's ArrayList in place.
        lstParams = lstInputParams
        Select Case indType
            Case ctlFXDB.IndicatorType.Indic_SSL
                ' Any failure reading the list falls through to the defaults in the Catch: too few
                ' elements (an empty list included), a wrong element type, or a conversion out of
                ' range. Element order here must match the order UpdateParameters adds them.
                Try
                    AddSSLControls(DirectCast(lstParams(0), Color), DirectCast(lstParams(1), Color), DirectCast(lstParams(2), Color), CSByte(lstParams(3)))
                Catch
                    ' These defaults enable only the NY session; Color.Empty for Euro and Asian
                    ' makes those sessions start switched off.
                    AddSSLControls(Color.RosyBrown, Color.Empty, Color.Empty, -5)
                End Try
            Case ctlFXDB.IndicatorType.Indic_DynamicRS
                Try
                    AddDynamicRSControls(CInt(lstParams(0)))
                Catch
                    AddDynamicRSControls(30)
                End Try
            Case ctlFXDB.IndicatorType.Indic_TMeter
                Try
                    AddTMeterControls(CUInt(lstParams(0)), CUInt(lstParams(1)), CDbl(lstParams(2)), CUInt(lstParams(3)), CBool(lstParams(4)))
                Catch
                    ' The defaults already satisfy the clamps in AddTMeterControls: fast 3 < slow
                    ' 36 < max bars 500.
                    AddTMeterControls(3, 36, 0, 500, True)
                End Try
            Case ctlFXDB.IndicatorType.Indic_ThreeBarReversal
                Try
                    Add3BarReversalControls(CUInt(lstParams(0)), CUInt(lstParams(1)), CSng(lstParams(2)), CSng(lstParams(3)), CSng(lstParams(4)), CBool(lstParams(5)), CBool(lstParams(6)))
                Catch
                    Add3BarReversalControls(3, 0, 2, 0, 0, False, True)
                End Try
            Case ctlFXDB.IndicatorType.Indic_PatternTP
                Try
                    AddTPDotsControls(CUInt(lstParams(0)), CBool(lstParams(1)), CBool(lstParams(2)))
                Catch
                    AddTPDotsControls(20, True, True)
                End Try
            Case ctlFXDB.IndicatorType.Indic_FXTMap
                Try
                    AddFXTMapControls(CUInt(lstParams(0)), DirectCast(lstParams(1), Color), DirectCast(lstParams(2), Color), DirectCast(lstParams(3), Color))
                Catch
                    AddFXTMapControls(500, Color.Lime, Color.Blue, Color.Red)
                End Try
            ' For any other indicator type no controls are built and Close is called from the
            ' constructor.
            Case Else
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Color.Empty for a session means the session is off: its checkbox starts unchecked, and its
    ''' color button is disabled and shows black. UpdateParameters saves Color.Empty for any
    ''' disabled button, so the button's Enabled state is what records on or off.
    ''' </summary>
    Private Sub AddSSLControls(ByVal clrUSA As Color, ByVal clrEuro As Color, ByVal clrAsian As Color, ByVal timeZone As SByte)

        Dim chkNewYork As New NCheckBox
        Dim chkEuro As New NCheckBox
        Dim chkAsian As New NCheckBox
        Dim btnNewYork As New NColorButton
        Dim btnEuro As New NColorButton
        Dim btnAsian As New NColorButton

        Dim lblGMT As New Label
        Dim udTimeZone As New NNumericUpDown

        ' Clamps the GMT correction to the up-down's range of -12 to 12 before it is assigned to
        ' Value; for example -15 becomes -12.
        If timeZone < -12 Then timeZone = -12
        If timeZone > 12 Then timeZone = 12

        Dim intWidth As Byte = 130
        Dim intHeight As Byte = 20
        Dim clrDefault As Color = Color.Black

        ' These names are the lookup keys used by UpdateParameters and SSLCheckbox_CheckedChanged;
        ' renaming one here breaks both.
        btnNewYork.Name = "btnUSAColor"
        btnEuro.Name = "btnEuroColor"
        btnAsian.Name = "btnAsianColor"
        udTimeZone.Name = "udTimeZone"

        ' SSLCheckbox_CheckedChanged matches on these exact texts, including the ampersand and the
        ' trailing space.
        chkNewYork.Text = "&NY Session: "
        chkEuro.Text = "&Euro Session: "
        chkAsian.Text = "&Asian Session: "
        lblGMT.Text = "&GMT correction: "

        udTimeZone.Minimum = -12
        udTimeZone.Maximum = 12
        udTimeZone.Value = timeZone

        btnNewYork.Color = CType(IIf(clrUSA = Color.Empty, clrDefault, clrUSA), Color)
        btnEuro.Color = CType(IIf(clrEuro = Color.Empty, clrDefault, clrEuro), Color)
        btnAsian.Color = CType(IIf(clrAsian = Color.Empty, clrDefault, clrAsian), Color)

        btnNewYork.Enabled = If(clrUSA = Color.Empty, False, True)
        btnEuro.Enabled = If(clrEuro = Color.Empty, False, True)
        btnAsian.Enabled = If(clrAsian = Color.Empty, False, True)

        chkNewYork.Checked = If(clrUSA = Color.Empty, False, True)
        chkEuro.Checked = If(clrEuro = Color.Empty, False, True)
        chkAsian.Checked = If(clrAsian = Color.Empty, False, True)

        btnNewYork.Width = intWidth
        btnEuro.Width = intWidth
        btnAsian.Width = intWidth

        btnNewYork.Height = intHeight
        btnEuro.Height = intHeight
        btnAsian.Height = intHeight

        udTimeZone.Width = intWidth

        ' Each checkbox toggles its color button's Enabled state, which in turn decides whether a
        ' color or Color.Empty is saved.
        AddHandler chkNewYork.CheckedChanged, AddressOf SSLCheckbox_CheckedChanged
        AddHandler chkEuro.CheckedChanged, AddressOf SSLCheckbox_CheckedChanged
        AddHandler chkAsian.CheckedChanged, AddressOf SSLCheckbox_CheckedChanged

        Dim vert As Byte = 5

        chkNewYork.Location = New Point(10, 10)
        chkEuro.Location = New Point(10, chkNewYork.Bottom + vert)
        chkAsian.Location = New Point(10, chkEuro.Bottom + vert)
        lblGMT.Location = New Point(10, chkAsian.Bottom + vert)

        ' All three buttons and the up-down share one column to the right of the Asian checkbox,
        ' shifted up a few pixels relative to their rows.
        btnNewYork.Location = New Point(chkAsian.Right + 2, chkNewYork.Top - 3)
        btnEuro.Location = New Point(chkAsian.Right + 2, chkEuro.Top - 3)
        btnAsian.Location = New Point(chkAsian.Right + 2, chkAsian.Top - 3)
        udTimeZone.Location = New Point(chkAsian.Right + 2, lblGMT.Top - 2)

        Me.Controls.Add(chkNewYork)
        Me.Controls.Add(btnNewYork)
        Me.Controls.Add(chkEuro)
        Me.Controls.Add(btnEuro)
        Me.Controls.Add(chkAsian)
        Me.Controls.Add(btnAsian)
        Me.Controls.Add(lblGMT)
        Me.Controls.Add(udTimeZone)

        Me.Text = "Sweet spot lines params:"
        ' The form is sized from the last control: 22 px of right margin, plus 60 px and the OK
        ' button's height below the controls.
        Me.Width = btnAsian.Right + 22
        Me.Height = udTimeZone.Bottom + 60 + btnOK.Height
        ' OK and Cancel take the first tab stops, and the generated controls follow in row order.
        btnOK.TabIndex = 0
        btnCancel.TabIndex = 1
        chkNewYork.TabIndex = 2
        btnNewYork.TabIndex = 3
        chkEuro.TabIndex = 4
        btnEuro.TabIndex = 5
        chkAsian.TabIndex = 6
        btnAsian.TabIndex = 7
        lblGMT.TabIndex = 8
        udTimeZone.TabIndex = 9
    End Sub

    Private Sub AddDynamicRSControls(ByVal period As Integer)

        ' Raises a period below 2 to 2 before it is shown.
        period = CInt(IIf(period < 2, 2, period))

        Dim lblPeriod As New Label
        Dim udPeriod As New NNumericUpDown

        lblPeriod.Text = "&Period: "

        Dim intWidth As Byte = 120
        Dim intHeight As Byte = 20

        udPeriod.Name = "udPeriod"
        udPeriod.Minimum = 5
        udPeriod.Maximum = 200
        udPeriod.Value = period
        udPeriod.Width = intWidth

        Dim vert As Byte = 5

        lblPeriod.Location = New Point(10, 10)
        udPeriod.Location = New Point(lblPeriod.Right + 2, lblPeriod.Top - 2)

        Me.Controls.Add(lblPeriod)
        Me.Controls.Add(udPeriod)

        Me.Text = "Dynamic RS parameters:"
        Me.Width = udPeriod.Right + 22
        Me.Height = udPeriod.Bottom + 60 + btnOK.Height
        btnOK.TabIndex = 0
        btnCancel.TabIndex = 1
        lblPeriod.TabIndex = 2
        udPeriod.TabIndex = 3
    End Sub

    Private Sub AddTMeterControls(ByVal MAFast As UInteger, ByVal MASlow As UInteger, ByVal trigger As Double, ByVal period As UInteger, ByVal smooth As Boolean)

        Dim lblFast As New Label
        Dim lblSlow As New Label
        Dim lblTrigger As New Label
        Dim lblPeriod As New Label
        Dim udFast As New NNumericUpDown
        Dim udSlow As New NNumericUpDown
        Dim txtTrigger As New NTextBox
        Dim udPeriod As New NNumericUpDown
        Dim chkSmooth As New Nevron.UI.WinForm.Controls.NCheckBox

        ' The clamps keep fast < slow < max bars. Example: fast 50, slow 40, period 30 gives
        ' period 40, then fast 39 and slow 39, then fast 38. The result is fast 38, slow 39, max
        ' bars 40.
        period = CUInt(IIf(period < 2, 2, period))
        period = CUInt(IIf(period < MASlow, MASlow, period))
        MAFast = CUInt(IIf(MAFast >= period, period - 1, MAFast))
        MASlow = CUInt(IIf(MASlow >= period, period - 1, MASlow))
        MAFast = CUInt(IIf(MAFast >= MASlow, MASlow - 1, MAFast))
        ' A negative trigger becomes 0. The trigger is edited as free text and parsed with CDbl on
        ' OK, so text that does not convert keeps the dialog open.
        trigger = CDbl(IIf(trigger < 0, 0, trigger))

        lblFast.Text = "MA &Fast: "
        lblSlow.Text = "MA S&low: "
        lblTrigger.Text = "&Trigger: "
        lblPeriod.Text = "Max&Bars: "
        chkSmooth.Text = "S&moothing"

        Dim intWidth As Byte = 120
        Dim intHeight As Byte = 20

        udFast.Name = "udFast"
        udSlow.Name = "udSlow"
        txtTrigger.Name = "txtTrigger"
        udPeriod.Name = "udPeriod"
        chkSmooth.Name = "chkSmooth"

        udFast.Maximum = 9999
        udFast.Minimum = 1
        udFast.Value = MAFast

        udSlow.Maximum = 9999
        udSlow.Minimum = 2
        udSlow.Value = MASlow

        txtTrigger.Text = trigger.ToString

        udPeriod.Maximum = 9999
        udPeriod.Minimum = 2
        udPeriod.Value = period

        chkSmooth.Checked = smooth

        udFast.Width = intWidth
        udSlow.Width = intWidth
        txtTrigger.Width = intWidth
        udPeriod.Width = intWidth

        Dim vert As Byte = 5

        lblFast.Location = New Point(10, 10)
        lblSlow.Location = New Point(10, lblFast.Bottom + vert)
        lblTrigger.Location = New Point(10, lblSlow.Bottom + vert)
        lblPeriod.Location = New Point(10, lblTrigger.Bottom + vert)
        chkSmooth.Location = New Point(13, lblPeriod.Bottom + vert)

        udFast.Location = New Point(lblFast.Right + 2, lblFast.Top - 3)
        udSlow.Location = New Point(lblSlow.Right + 2, lblSlow.Top - 3)
        txtTrigger.Location = New Point(lblTrigger.Right + 2, lblTrigger.Top - 3)
        udPeriod.Location = New Point(lblPeriod.Right + 2, lblPeriod.Top - 3)

        Me.Controls.Add(lblFast)
        Me.Controls.Add(udFast)
        Me.Controls.Add(lblSlow)
        Me.Controls.Add(udSlow)
        Me.Controls.Add(lblTrigger)
        Me.Controls.Add(txtTrigger)
        Me.Controls.Add(lblPeriod)
        Me.Controls.Add(udPeriod)
        Me.Controls.Add(chkSmooth)
        Me.Text = "TMeter parameters:"
        Me.Width = udPeriod.Right + 22
        Me.Height = chkSmooth.Bottom + 60 + btnOK.Height
        btnOK.TabIndex = 0
        btnCancel.TabIndex = 1
        lblFast.TabIndex = 2
        udFast.TabIndex = 3
        lblSlow.TabIndex = 4
        udSlow.TabIndex = 5
        lblTrigger.TabIndex = 6
        txtTrigger.TabIndex = 7
        lblPeriod.TabIndex = 8
        udPeriod.TabIndex = 9
        chkSmooth.TabIndex = 10
    End Sub

    Private Sub Add3BarReversalControls(ByVal linesRev As UInteger, ByVal maxPairs As UInteger, ByVal risk As Single, ByVal maxLots As Single, ByVal fixedLots As Single, ByVal insideBars As Boolean, ByVal displayRisk As Boolean)
        ' A ctl3BarReversal user control supplies the whole panel instead of individually built
        ' controls. UpdateParameters finds it by the name ctlControls, then finds its children by
        ' name among its direct children only.
        Dim ctlControls As New ctl3BarReversal
        ctlControls.Name = "ctlControls"
        With ctlControls
            .udLinesReversal.Value = linesRev
            .udMaxPairs.Value = maxPairs
            .txtRiskPercent.Text = risk.ToString
            .txtMaxLots.Text = maxLots.ToString
            .txtFixedLots.Text = fixedLots.ToString
            .chkIgnoreInsideBars.Checked = insideBars
            .chkDisplayRisk.Checked = displayRisk
        End With
        ' The form size is taken from the user control's size before it is docked to fill the
        ' form.
        Me.Width = ctlControls.Width
        Me.Height = ctlControls.Height + 60 + btnOK.Height
        Me.Text = "3 bar reversal params:"
        ctlControls.Dock = DockStyle.Fill
        Me.Controls.Add(ctlControls)
    End Sub

    Private Sub AddTPDotsControls(ByVal MaxBars As UInteger, ByVal bSMA As Boolean, ByVal bMarkers As Boolean)
        Dim lblPeriod As New Label
        Dim udPeriod As New NNumericUpDown
        Dim chkSMA As New Nevron.UI.WinForm.Controls.NCheckBox
        Dim chkMarkers As New Nevron.UI.WinForm.Controls.NCheckBox

        ' Max bars below 2 becomes 2, matching the up-down's minimum.
        MaxBars = CUInt(IIf(MaxBars < 2, 2, MaxBars))

        Dim intWidth As Byte = 65

        lblPeriod.Text = "Max&Bars: "
        chkSMA.Text = "Plot SMA &Lines"
        chkMarkers.Text = "Display &Markers"

        lblPeriod.Width = intWidth

        udPeriod.Name = "udPeriod"
        chkSMA.Name = "chkSMA"
        chkMarkers.Name = "chkMarkers"

        ' intWidth is reused: 65 for the label, then 100 for the up-down.
        intWidth = 100
        udPeriod.Width = intWidth

        udPeriod.Minimum = 2
        udPeriod.Maximum = 9999

        udPeriod.Value = MaxBars
        chkSMA.Checked = bSMA
        chkMarkers.Checked = bMarkers

        ' Both checkboxes share one handler that tells them apart by Name.
        AddHandler chkSMA.CheckedChanged, AddressOf TPDotsCheckbox_CheckedChanged
        AddHandler chkMarkers.CheckedChanged, AddressOf TPDotsCheckbox_CheckedChanged

        Dim vert As Byte = 5

        lblPeriod.Location = New Point(10, 10)
        chkSMA.Location = New Point(10, lblPeriod.Bottom + vert)
        chkMarkers.Location = New Point(10, chkSMA.Bottom + vert)
        udPeriod.Location = New Point(lblPeriod.Right + 2, lblPeriod.Top - 3)

        Me.Controls.Add(lblPeriod)
        Me.Controls.Add(udPeriod)
        Me.Controls.Add(chkSMA)
        Me.Controls.Add(chkMarkers)

        Me.Text = "TPDots parameters:"
        Me.Width = udPeriod.Right + 22
        Me.Height = chkMarkers.Bottom + 60 + btnOK.Height
        btnOK.TabIndex = 0
        btnCancel.TabIndex = 1
        lblPeriod.TabIndex = 2
        udPeriod.TabIndex = 3
        chkSMA.TabIndex = 4
        chkMarkers.TabIndex = 5
    End Sub

    Private Sub AddFXTMapControls(ByVal period As UInteger, ByVal clrHi As Color, ByVal clrEq As Color, ByVal clrLo As Color)
        Dim lblPeriod As New Label
        Dim lblH As New Label
        Dim lblE As New Label
        Dim lblL As New Label
        Dim udPeriod As New NNumericUpDown
        Dim clrH As New NColorButton
        Dim clrE As New NColorButton
        Dim clrL As New NColorButton

        ' A period below 2 becomes 2, matching the up-down's minimum.
        period = CUInt(IIf(period < 2, 2, period))

        Dim intWidth As Byte = 65

        lblPeriod.Text = "Max&Bars: "
        lblH.Text = "&Higher: "
        lblE.Text = "&Equal: "
        lblL.Text = "&Lower: "

        lblPeriod.Width = intWidth
        lblH.Width = intWidth
        lblE.Width = intWidth
        lblL.Width = intWidth

        udPeriod.Name = "udPeriod"
        clrH.Name = "clrH"
        clrE.Name = "clrE"
        clrL.Name = "clrL"

        intWidth = 100

        udPeriod.Width = intWidth
        clrH.Width = intWidth
        clrE.Width = intWidth
        clrL.Width = intWidth

        udPeriod.Minimum = 2
        udPeriod.Maximum = 9999
        udPeriod.Value = period

        ' The colors are assigned unchanged; unlike the SSL dialog, Color.Empty gets no special
        ' handling here.
        clrH.Color = clrHi
        clrE.Color = clrEq
        clrL.Color = clrLo

        Dim vert As Byte = 5

        lblPeriod.Location = New Point(10, 10)
        lblH.Location = New Point(10, lblPeriod.Bottom + vert)
        lblE.Location = New Point(10, lblH.Bottom + vert)
        lblL.Location = New Point(10, lblE.Bottom + vert)

        udPeriod.Location = New Point(lblPeriod.Right + 2, lblPeriod.Top - 3)
        clrH.Location = New Point(lblH.Right + 2, lblH.Top - 3)
        clrE.Location = New Point(lblE.Right + 2, lblE.Top - 3)
        clrL.Location = New Point(lblL.Right + 2, lblL.Top - 3)

        Me.Controls.Add(lblPeriod)
        Me.Controls.Add(lblH)
        Me.Controls.Add(lblE)
        Me.Controls.Add(lblL)
        Me.Controls.Add(udPeriod)
        Me.Controls.Add(clrH)
        Me.Controls.Add(clrE)
        Me.Controls.Add(clrL)

        Me.Text = "FXT Map parameters:"
        Me.Width = clrL.Right + 22
        Me.Height = clrL.Bottom + 60 + btnOK.Height
        btnOK.TabIndex = 0
        btnCancel.TabIndex = 1
        lblPeriod.TabIndex = 2
        udPeriod.TabIndex = 3
        lblH.TabIndex = 4
        clrH.TabIndex = 5
        lblE.TabIndex = 6
        clrE.TabIndex = 7
        lblL.TabIndex = 8
        clrL.TabIndex = 9
    End Sub

    ''' <summary>
    ''' Rebuilds lstParams from the form's controls in the positional order the constructor reads.
    ''' Values are stored as the controls return them: Value, Checked, Color, or a number parsed
    ''' from a text field. The constructor converts them back with CInt, CUInt, CSng and the like,
    ''' so a saved list can seed the next dialog.
    ''' </summary>
    Private Sub UpdateParameters()
        ' Takes a shallow copy of the current contents before Clear, so the Catch can put them
        ' back.
        Dim lstOld As New ArrayList(lstParams)
        lstParams.Clear()

        ' If a lookup or conversion throws, the list is restored to its previous values and the
        ' dialog stays open.
        Try

            Select Case indType
                Case ctlFXDB.IndicatorType.Indic_SSL
                    ' Controls.Find with False searches only the form's direct children, which is
                    ' where the builders placed them. An empty result makes indexing (0) throw,
                    ' which triggers the restore.
                    Dim btnNewYork As NColorButton = CType(Me.Controls.Find("btnUSAColor", False)(0), NColorButton)
                    Dim btnEuro As NColorButton = CType(Me.Controls.Find("btnEuroColor", False)(0), NColorButton)
                    Dim btnAsian As NColorButton = CType(Me.Controls.Find("btnAsianColor", False)(0), NColorButton)

                    ' A disabled button, meaning its session is unchecked, saves Color.Empty,
                    ' which the constructor reads back as an unchecked session.
                    lstParams.Add(IIf(btnNewYork.Enabled = True, btnNewYork.Color, Color.Empty))
                    lstParams.Add(IIf(btnEuro.Enabled = True, btnEuro.Color, Color.Empty))
                    lstParams.Add(IIf(btnAsian.Enabled = True, btnAsian.Color, Color.Empty))
                    lstParams.Add(CType(Me.Controls.Find("udTimeZone", False)(0), NNumericUpDown).Value)
                Case ctlFXDB.IndicatorType.Indic_DynamicRS
                    lstParams.Add(CType(Me.Controls.Find("udPeriod", False)(0), NNumericUpDown).Value)
                Case ctlFXDB.IndicatorType.Indic_TMeter
                    lstParams.Add(CType(Me.Controls.Find("udFast", False)(0), NNumericUpDown).Value)
                    lstParams.Add(CType(Me.Controls.Find("udSlow", False)(0), NNumericUpDown).Value)
                    ' CDbl throws on text that does not convert, which restores the old list and
                    ' cancels closing.
                    lstParams.Add(CDbl(CType(Me.Controls.Find("txtTrigger", False)(0), NTextBox).Text))
                    lstParams.Add(CType(Me.Controls.Find("udPeriod", False)(0), NNumericUpDown).Value)
                    lstParams.Add(CType(Me.Controls.Find("chkSmooth", False)(0), NCheckBox).Checked)
                Case ctlFXDB.IndicatorType.Indic_ThreeBarReversal
                    Dim ctlControls As ctl3BarReversal = CType(Me.Controls.Find("ctlControls", False)(0), ctl3BarReversal)
                    lstParams.Add(CType(ctlControls.Controls.Find("udLinesReversal", False)(0), NNumericUpDown).Value)
                    lstParams.Add(CType(ctlControls.Controls.Find("udMaxPairs", False)(0), NNumericUpDown).Value)
                    ' The same applies to the three text fields of the user control: each must
                    ' convert with CSng or the whole update is rolled back.
                    lstParams.Add(CSng(CType(ctlControls.Controls.Find("txtRiskPercent", False)(0), NTextBox).Text))
                    lstParams.Add(CSng(CType(ctlControls.Controls.Find("txtMaxLots", False)(0), NTextBox).Text))
                    lstParams.Add(CSng(CType(ctlControls.Controls.Find("txtFixedLots", False)(0), NTextBox).Text))
                    lstParams.Add(CType(ctlControls.Controls.Find("chkIgnoreInsideBars", False)(0), NCheckBox).Checked)
                    lstParams.Add(CType(ctlControls.Controls.Find("chkDisplayRisk", False)(0), NCheckBox).Checked)
                Case ctlFXDB.IndicatorType.Indic_PatternTP
                    lstParams.Add(CType(Me.Controls.Find("udPeriod", False)(0), NNumericUpDown).Value)
                    lstParams.Add(CType(Me.Controls.Find("chkSMA", False)(0), NCheckBox).Checked)
                    lstParams.Add(CType(Me.Controls.Find("chkMarkers", False)(0), NCheckBox).Checked)
                Case ctlFXDB.IndicatorType.Indic_FXTMap
                    lstParams.Add(CType(Me.Controls.Find("udPeriod", False)(0), NNumericUpDown).Value)
                    lstParams.Add(CType(Me.Controls.Find("clrH", False)(0), NColorButton).Color)
                    lstParams.Add(CType(Me.Controls.Find("clrE", False)(0), NColorButton).Color)
                    lstParams.Add(CType(Me.Controls.Find("clrL", False)(0), NColorButton).Color)
            End Select
        Catch
            lstParams.Clear()
            lstParams.AddRange(lstOld)
            ' Setting DialogResult.None stops the OK click from closing the form, so the user can
            ' correct the input.
            Me.DialogResult = DialogResult.None
        End Try
    End Sub

#Region " Event handling "
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' btnOK has DialogResult OK, so the form closes after this handler unless the input could
        ' not be read. The list is therefore filled before the caller reads it.
        Me.UpdateParameters()
    End Sub

    ''' <summary>
    ''' Dispatches on the checkbox Text, so these strings must stay identical to those set in
    ''' AddSSLControls. The empty Catch means a failed lookup leaves the button state unchanged.
    ''' </summary>
    Private Sub SSLCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim chk As NCheckBox = CType(sender, NCheckBox)
            Select Case chk.Text
                Case "&NY Session: "
                    CType(Me.Controls.Find("btnUSAColor", False)(0), NColorButton).Enabled = chk.Checked
                Case "&Euro Session: "
                    CType(Me.Controls.Find("btnEuroColor", False)(0), NColorButton).Enabled = chk.Checked
                Case "&Asian Session: "
                    CType(Me.Controls.Find("btnAsianColor", False)(0), NColorButton).Enabled = chk.Checked
            End Select
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the checkbox Name and enables or disables color buttons found by name. If a
    ''' named button is not on the form, Find returns an empty array and indexing it throws. The
    ''' empty Catch then leaves everything as it was.
    ''' </summary>
    Private Sub TPDotsCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim chk As NCheckBox = CType(sender, NCheckBox)
            Select Case chk.Name
                Case "chkSMA"
                    CType(Me.Controls.Find("clrS1", False)(0), NColorButton).Enabled = chk.Checked
                    CType(Me.Controls.Find("clrS2", False)(0), NColorButton).Enabled = chk.Checked
                Case "chkMarkers"
                    CType(Me.Controls.Find("clrH", False)(0), NColorButton).Enabled = chk.Checked
                    CType(Me.Controls.Find("clrL", False)(0), NColorButton).Enabled = chk.Checked
            End Select
        Catch
        End Try
    End Sub
#End Region

End Class
