''' <summary>
''' Turns text inputs into a week-by-week plan. The constructor parses everything once into fields,
''' and either calculate method reads those fields to build an array of clsTradePlannerWeeklyData,
''' one element per week. Each week's balance is the previous balance plus the previous weekly goal,
''' so every row depends on the one before it. The two methods differ only in whether the weekly
''' goal is a percentage of the balance or a fixed amount.
''' </summary>
Public Class clsTradePlanner

    Dim startingAccountBalance As Double = 0
    Dim numberOfWeeks As Integer = 0
    Dim weeklyGoalPercentage As Double = 0
    Dim tradeSize As Double = 0
    Dim tradesPerDay As Integer = 0
    Dim pipsPerTrade As Integer = 0
    Dim profitPerDay As Double = 0
    Dim dollarAmountPerPip As Double = 0

    ''' <summary>
    ''' Returns 0 for null, empty or non-numeric text instead of throwing, so bad input silently
    ''' becomes zero.
    ''' </summary>
    Private Function strToDbl(ByVal tmpStr As String) As Double
        Dim returnValue As Double = 0
        If Not String.IsNullOrEmpty(tmpStr) AndAlso tmpStr.Length > 0 Then
            If IsNumeric(tmpStr) Then
                returnValue = CDbl(tmpStr)
            End If
        End If
        Return returnValue
    End Function
    ''' <summary>
    ''' Works like strToDbl, but CInt rounds half to even, so "2.5" gives 2, and a number outside
    ''' Integer range still throws OverflowException.
    ''' </summary>
    Private Function strToInt(ByVal tmpStr As String) As Integer
        Dim returnValue As Integer = 0
        If Not String.IsNullOrEmpty(tmpStr) AndAlso tmpStr.Length > 0 Then
            If IsNumeric(tmpStr) Then
                returnValue = CInt(tmpStr)
            End If
        End If
        Return returnValue
    End Function

    Public Sub New(ByVal strStartingAccountBalance As String, ByVal strNumberOfWeeks As String, _
                   ByVal strWeeklyGoalPercentage As String, ByVal strTradeSize As String, _
                   ByVal strTradesPerDay As String, ByVal strPipsPerTrade As String, _
                   ByVal strProfitPerDay As String, ByVal strDollAmountPerPip As String)
        Me.startingAccountBalance = strToDbl(strStartingAccountBalance)
        Me.numberOfWeeks = strToInt(strNumberOfWeeks)
        ' Kept as a fraction, so an entry of 5 becomes 0.05.
        Me.weeklyGoalPercentage = strToDbl(strWeeklyGoalPercentage) / 100
        Me.tradeSize = strToDbl(strTradeSize)
        Me.tradesPerDay = strToInt(strTradesPerDay)
        Me.pipsPerTrade = strToInt(strPipsPerTrade)
        Me.profitPerDay = strToDbl(strProfitPerDay)
        Me.dollarAmountPerPip = strToDbl(strDollAmountPerPip)
    End Sub

    ''' <summary>
    ''' Builds a compounding plan. Example: balance 1000, goal 5, pip value 10, trade size 0.1 and
    ''' profit per day 10 give week 1 a goal of 50.00, 50 pips, 10.00 per day, 10 daily pips and
    ''' trade size 0.1. Week 2 then has balance 1050.00, goal 52.50 and 52 pips, since Math.Round
    ''' rounds half to even.
    ''' </summary>
    Public Function calculateWeeksByPercentGoal() As clsTradePlannerWeeklyData()

        Dim returnArray(0) As clsTradePlannerWeeklyData
        Dim firstWeek As New clsTradePlannerWeeklyData
        With firstWeek
            .AccountBalance = startingAccountBalance
            .WeekNumber = 1
            .GoalAmountPerWeek = Math.Round(.AccountBalance * weeklyGoalPercentage, 2)
            ' If dollarAmountPerPip times tradeSize is zero, Double division gives Infinity or NaN
            ' rather than an exception.
            .PipsPerWeek = Math.Round(.GoalAmountPerWeek / (dollarAmountPerPip * tradeSize), 0)
            ' Daily figures assume five trading days per week.
            .GoalAmountPerDay = Math.Round(.GoalAmountPerWeek / 5, 2)
            .PipsPerDay = Math.Round(.GoalAmountPerDay / (dollarAmountPerPip * tradeSize), 0)
            .TradeSize = Math.Round(.GoalAmountPerDay / (profitPerDay * dollarAmountPerPip), 1)
        End With
        returnArray(0) = firstWeek

        ' With numberOfWeeks of 1 or less, the loop is skipped and only week 1 is returned.
        For curWeek As Integer = 2 To numberOfWeeks
            ' The last row is read before ReDim Preserve adds one slot, which index curWeek - 1
            ' then fills.
            Dim oldCell As clsTradePlannerWeeklyData = returnArray(returnArray.Length - 1)
            ReDim Preserve returnArray(curWeek - 1)
            Dim newWeek As New clsTradePlannerWeeklyData
            With newWeek
                ' Assumes the previous week's goal was reached.
                .AccountBalance = Math.Round(oldCell.AccountBalance + oldCell.GoalAmountPerWeek, 2)
                .WeekNumber = curWeek
                .GoalAmountPerWeek = Math.Round(.AccountBalance * weeklyGoalPercentage, 2)
                .PipsPerWeek = Math.Round(.GoalAmountPerWeek / (dollarAmountPerPip * tradeSize), 0)
                .GoalAmountPerDay = Math.Round(.GoalAmountPerWeek / 5, 2)
                .PipsPerDay = Math.Round(.GoalAmountPerDay / (dollarAmountPerPip * tradeSize), 0)
                .TradeSize = Math.Round(.GoalAmountPerDay / (profitPerDay * dollarAmountPerPip), 1)
            End With
            returnArray(CInt(curWeek - 1)) = newWeek

            oldCell = Nothing
        Next

        Return returnArray

    End Function
    ''' <summary>
    ''' Produces the same rows as calculateWeeksByPercentGoal, but every week's goal is the entered
    ''' number itself, so the balance grows linearly. An entry of 200 from a 1000 start gives
    ''' balances 1000, 1200, 1400.
    ''' </summary>
    Public Function calculateWeeksByDollarGoal() As clsTradePlannerWeeklyData()

        Dim returnArray(0) As clsTradePlannerWeeklyData
        Dim firstWeek As New clsTradePlannerWeeklyData
        With firstWeek
            .AccountBalance = startingAccountBalance
            .WeekNumber = 1
            ' Multiplying by 100 undoes the constructor's division and restores the raw entry.
            .GoalAmountPerWeek = Math.Round(weeklyGoalPercentage * 100, 2)
            .PipsPerWeek = Math.Round(.GoalAmountPerWeek / (dollarAmountPerPip * tradeSize), 0)
            .GoalAmountPerDay = Math.Round(.GoalAmountPerWeek / 5, 2)
            .PipsPerDay = Math.Round(.GoalAmountPerDay / (dollarAmountPerPip * tradeSize), 0)
            .TradeSize = Math.Round(.GoalAmountPerDay / (profitPerDay * dollarAmountPerPip), 1)
        End With
        returnArray(0) = firstWeek

        For curWeek As Integer = 2 To numberOfWeeks
            Dim oldCell As clsTradePlannerWeeklyData = returnArray(returnArray.Length - 1)
            ReDim Preserve returnArray(curWeek - 1)
            Dim newWeek As New clsTradePlannerWeeklyData
            With newWeek
                .AccountBalance = Math.Round(oldCell.AccountBalance + oldCell.GoalAmountPerWeek, 2)
                .WeekNumber = curWeek
                .GoalAmountPerWeek = Math.Round(weeklyGoalPercentage * 100, 2)
                .PipsPerWeek = Math.Round(.GoalAmountPerWeek / (dollarAmountPerPip * tradeSize), 0)
                .GoalAmountPerDay = Math.Round(.GoalAmountPerWeek / 5, 2)
                .PipsPerDay = Math.Round(.GoalAmountPerDay / (dollarAmountPerPip * tradeSize), 0)
                .TradeSize = Math.Round(.GoalAmountPerDay / (profitPerDay * dollarAmountPerPip), 1)
            End With
            returnArray(CInt(curWeek - 1)) = newWeek

            oldCell = Nothing
        Next

        Return returnArray

    End Function

End Class
