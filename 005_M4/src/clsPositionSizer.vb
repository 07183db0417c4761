''' <summary>
''' Splits one trade's maximum dollar loss across several scale-in entries. AddEntryPoint appends
''' each entry with a relative size and a pip step from the first entry. Calculate then measures
''' each entry's pips to the common stop and divides the dollar risk in proportion to relative size
''' times that distance. It writes each entry's lot size and dollar risk back into the entry
''' objects. It also derives a single AverageSize figure from the account size, the total lots and
''' the maximum stop. All entries must be added before Calculate, since it reads them in order and
''' overwrites their computed fields.
''' </summary>
Public Class clsPositionSizer

    Private m_CurrencyPair As String = "EURUSD"
    Private m_dollarsPerPip As Double = 10
    ''' <summary>
    ''' Holds the dollar amount exposed as MaxDollarAmountToLoseInTrade, despite the field name.
    ''' </summary>
    Private m_percentageOfAccountAsDollars As Double
    Private m_accountSize As Double
    Private m_maxStopLossInPips As Integer
    Private m_numberOfPoints As Integer = 0
    ''' <summary>
    ''' Grows by one element in AddEntryPoint. Its used length is always m_numberOfPoints.
    ''' </summary>
    Private m_entryPoints() As clsPositionSizerEntryPoint
    Private m_averageSize As Double

    Public ReadOnly Property AverageSize() As Double
        Get
            Return Me.m_averageSize
        End Get
    End Property

    Public ReadOnly Property LotSizeInformation() As clsPositionSizerEntryPoint()
        Get
            Return Me.m_entryPoints
        End Get
    End Property

    Public Property MaxDollarAmountToLoseInTrade() As Double
        Get
            Return Me.m_percentageOfAccountAsDollars
        End Get
        Set(ByVal value As Double)
            Me.m_percentageOfAccountAsDollars = value
        End Set
    End Property

    Public Property AccountSize() As Double
        Get
            Return Me.m_accountSize
        End Get
        Set(ByVal value As Double)
            Me.m_accountSize = value
        End Set
    End Property

    Public Property CurrencyPair() As String
        Get
            Return Me.m_CurrencyPair
        End Get
        Set(ByVal value As String)
            Me.m_CurrencyPair = value
        End Set
    End Property

    Public Property DollarsPerPip() As Double
        Get
            Return Me.m_dollarsPerPip
        End Get
        Set(ByVal value As Double)
            Me.m_dollarsPerPip = value
        End Set
    End Property

    Public Property MaxStopLossInPips() As Integer
        Get
            Return Me.m_maxStopLossInPips
        End Get
        Set(ByVal value As Integer)
            Me.m_maxStopLossInPips = value
        End Set
    End Property

    ''' <summary>
    ''' EntryPosition is 1-based, so the first entry gets 1. Its array index is one lower.
    ''' </summary>
    Public Sub AddEntryPoint(ByVal entryPointRelativeSize As Integer, ByVal entryPointPipStep As Integer)
        Me.m_numberOfPoints += 1
        ReDim Preserve Me.m_entryPoints(Me.m_numberOfPoints - 1)
        Dim entrPoint As New clsPositionSizerEntryPoint
        entrPoint.EntryPosition = Me.m_numberOfPoints
        entrPoint.scaleInRelativeSize = entryPointRelativeSize
        entrPoint.EntryStepInPips = entryPointPipStep


        Me.m_entryPoints(Me.m_numberOfPoints - 1) = entrPoint
    End Sub

    Public Function Calculate() As Boolean
        Dim success As Boolean = False
        Dim totalCalcualteTmp As Double
        Dim relSize As Double
        Dim posIndex As Integer
        Dim AverageSize As Double
        Dim lotSizeTmp As Double

        Try
            totalCalcualteTmp = 0
            ' With no entries nothing is computed and False is returned.
            If Me.m_numberOfPoints <> 0 Then
                relSize = 0
                'calculate lot size
                For posIndex = 0 To Me.m_numberOfPoints - 1
                    'calculate pips between stops
                    If posIndex = 0 Then
                        Me.m_entryPoints(posIndex).PipsDifference = Me.m_maxStopLossInPips
                    Else
                        Me.m_entryPoints(posIndex).PipsDifference = Me.m_maxStopLossInPips - Me.m_entryPoints(posIndex).EntryStepInPips
                    End If

                    ' Sums relative size times pip distance across entries. For example, entries
                    ' of size 1 at distances 50 and 30 sum to 80.
                    relSize += Me.m_entryPoints(posIndex).scaleInRelativeSize * Me.m_entryPoints(posIndex).PipsDifference
                Next
                ' The dollar risk per pip, times 100, is shared over that sum and floored to two
                ' decimals. For example, $100 at $10 per pip gives 1000 / 80 = 12.5.
                relSize = (Me.m_percentageOfAccountAsDollars * 100 / Me.m_dollarsPerPip) / relSize
                relSize = Math.Floor(relSize * 100) / 100
                For posIndex = 0 To Me.m_numberOfPoints - 1
                    ' These four steps give Floor(relSize x scale) / 100. With relSize 12.5 and
                    ' scale 1 that is 0.12 lots.
                    lotSizeTmp = relSize * Me.m_entryPoints(posIndex).scaleInRelativeSize / 100
                    lotSizeTmp = lotSizeTmp * 100
                    lotSizeTmp = Math.Floor(lotSizeTmp)
                    lotSizeTmp = lotSizeTmp / 100
                    Me.m_entryPoints(posIndex).LotSize = lotSizeTmp
                    ' Dollars lost at the stop for this entry. In the example, 0.12 x 50 x 10 = 60
                    ' and 0.12 x 30 x 10 = 36, totalling 96, which is within the $100 because of
                    ' the flooring.
                    Me.m_entryPoints(posIndex).PipStopInDollars = Me.m_entryPoints(posIndex).LotSize * Me.m_entryPoints(posIndex).PipsDifference * Me.m_dollarsPerPip
                    totalCalcualteTmp += Me.m_entryPoints(posIndex).LotSize
                Next
                AverageSize = 0
                Dim complexSizeTmp As Double = 0
                AverageSize = Me.m_maxStopLossInPips
                complexSizeTmp = (Me.m_accountSize / (100 * Me.m_dollarsPerPip)) * Me.m_percentageOfAccountAsDollars / totalCalcualteTmp
                ' AverageSize is the maximum stop in pips minus accountSize / 100 / dollarsPerPip
                ' x the dollar amount / the total lots from the loop above.
                complexSizeTmp = Me.m_accountSize / 100
                complexSizeTmp /= Me.m_dollarsPerPip
                complexSizeTmp *= Me.m_percentageOfAccountAsDollars
                complexSizeTmp /= totalCalcualteTmp
                Me.m_averageSize = AverageSize - complexSizeTmp

                success = True

            End If
        Catch ex As Exception
        End Try

        Return success

    End Function

End Class

''' <summary>
''' Per-entry record. AddEntryPoint sets the relative size, step and position, and Calculate fills
''' PipsDifference, LotSize and PipStopInDollars.
''' </summary>
Public Class clsPositionSizerEntryPoint
    Private m_scaleInRelativeSize As Integer
    Private m_entryStepInPips As Integer
    Private m_EntryPosition As Integer
    Private m_lotSize As Double
    Private m_pipsDifference As Integer
    Private m_pipStopInDollars As Double

    Public Property scaleInRelativeSize() As Integer
        Get
            Return Me.m_scaleInRelativeSize
        End Get
        Set(ByVal value As Integer)
            Me.m_scaleInRelativeSize = value
        End Set
    End Property

    Public Property EntryStepInPips() As Integer
        Get
            Return Me.m_entryStepInPips
        End Get
        Set(ByVal value As Integer)
            Me.m_entryStepInPips = value
        End Set
    End Property

    Public Property EntryPosition() As Integer
        Get
            Return Me.m_EntryPosition
        End Get
        Set(ByVal value As Integer)
            Me.m_EntryPosition = value
        End Set
    End Property

    Public Property LotSize() As Double
        Get
            Return Me.m_lotSize
        End Get
        Set(ByVal value As Double)
            Me.m_lotSize = value
        End Set
    End Property

    Public Property PipsDifference() As Integer
        Get
            Return Me.m_pipsDifference
        End Get
        Set(ByVal value As Integer)
            Me.m_pipsDifference = value
        End Set
    End Property

    Public Property PipStopInDollars() As Double
        Get
            Return Me.m_pipStopInDollars
        End Get
        Set(ByVal value As Double)
            Me.m_pipStopInDollars = value
        End Set
    End Property

End Class
