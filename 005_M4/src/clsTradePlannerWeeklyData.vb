''' <summary>
''' Holds one week's row of a trade plan as plain read/write properties, each backed by a private
''' field, with no validation or derived values. clsTradePlanner sets every property on each
''' instance it creates. PipsPerWeek and PipsPerDay are Double even though the planner rounds them
''' to whole numbers, and it rounds TradeSize to one decimal.
''' </summary>
Public Class clsTradePlannerWeeklyData

    ''' <summary>
    ''' Week numbers start at 1 and equal the element's array index plus one.
    ''' </summary>
    Public Property WeekNumber() As Integer
        Get
            Return m_weekNumber
        End Get
        Set(ByVal value As Integer)
            m_weekNumber = value
        End Set
    End Property
    Private m_weekNumber As Integer

    Public Property AccountBalance() As Double
        Get
            Return m_accountBalance
        End Get
        Set(ByVal value As Double)
            m_accountBalance = value
        End Set
    End Property
    Private m_accountBalance As Double

    Public Property GoalAmountPerWeek() As Double
        Get
            Return m_goalPerWeek
        End Get
        Set(ByVal value As Double)
            m_goalPerWeek = value
        End Set
    End Property
    Private m_goalPerWeek As Double

    Public Property PipsPerWeek() As Double
        Get
            Return m_pipsPerWeek
        End Get
        Set(ByVal value As Double)
            m_pipsPerWeek = value
        End Set
    End Property
    Private m_pipsPerWeek As Double
    Public Property GoalAmountPerDay() As Double
        Get
            Return m_goalPerDay
        End Get
        Set(ByVal value As Double)
            m_goalPerDay = value
        End Set
    End Property
    Private m_goalPerDay As Double
    Public Property PipsPerDay() As Double
        Get
            Return m_pipsPerDay
        End Get
        Set(ByVal value As Double)
            m_pipsPerDay = value
        End Set
    End Property
    Private m_pipsPerDay As Double

    Public Property TradeSize() As Double
        Get
            Return m_tradeSize
        End Get
        Set(ByVal value As Double)
            m_tradeSize = value
        End Set
    End Property
    Private m_tradeSize As Double

End Class
