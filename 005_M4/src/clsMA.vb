Public Class clsMA
    'Calculate SMA on double array
    Public Shared Function SMA(input As Double(), SMAPeriod As Integer) As Double()
        Dim retArray As New List(Of Double)
        ' Periods longer than the input become the input length. Output has input.Length -
        ' SMAPeriod + 1 values, e.g. 5 inputs with period 3 give 3 averages.
        SMAPeriod = IIf(SMAPeriod > input.Length, input.Length, SMAPeriod)
        'SMA=avg(Sum(N
        Dim Sum As Double = 0
        ' Preload SMAPeriod - 1 values so the loop below only adds the newest and drops the
        ' oldest.
        For i As Integer = 0 To SMAPeriod - 2
            Sum += input(i)
        Next

        For i As Integer = SMAPeriod - 1 To input.Length - 1
            Sum += input(i)
            retArray.Add(Sum / SMAPeriod) 'Add Sma value to array
            Sum -= input(i - SMAPeriod + 1)
        Next

        Return retArray.ToArray
    End Function
    Public Shared Function SMA(input As List(Of Double), SMAPeriod As Integer) As Double()
        Dim retArray As New List(Of Double)
        ' An empty list returns Nothing, not an empty array.
        If input.Count < 1 Then
            Return Nothing
        End If
        SMAPeriod = IIf(SMAPeriod > input.Count, input.Count, SMAPeriod)

        Dim Sum As Double = 0
        For i As Integer = 0 To SMAPeriod - 2
            Sum += input(i)
        Next

        For i As Integer = SMAPeriod - 1 To input.Count - 1
            Sum += input(i)
            retArray.Add(Sum / SMAPeriod) 'Add Sma value to array
            Sum -= input(i - SMAPeriod + 1)
        Next

        Return retArray.ToArray
    End Function
    'Calculate EMA on double array
    Public Shared Function EMA(input As Double(), EMAPeriod As Integer) As Double()
        Dim retArray As New List(Of Double)
        EMAPeriod = IIf(EMAPeriod > input.Length, input.Length, EMAPeriod)
        ' Period 12 gives 2/13, about 0.154. Seeded with input(0), so input needs one element and
        ' the output has the same length.
        Dim alfa As Double = 2 / (EMAPeriod + 1)
        retArray.Add(input(0))
        For i As Integer = 1 To input.Length - 1
            retArray.Add(input(i) * alfa + retArray(i - 1) * (1 - alfa))
        Next
        Return retArray.ToArray
    End Function
    'Calculate LWMA on double array
    Public Shared Function LWMA(input As Double(), LWMAPeriod As Integer) As Double()
        Dim retArray As New List(Of Double)
        LWMAPeriod = IIf(LWMAPeriod > input.Length, input.Length, LWMAPeriod)
        'calculate sum of all the members of the array that has Dim
        'MOVING_AVERAGE_LINEAR_WEIGHTED = SUM(from 1 to the LWMA period) X (timeframe of the lwma) / sum of number(within that LWMA)
        Dim Sum As Double = 0
        Dim SumOfNum As Integer = 0
        Dim Total As Double = 0
        ' Weights run 1 to period inside each window, so period 3 uses 1, 2, 3 over 6.
        For i As Integer = 0 To LWMAPeriod - 1
            Sum += input(i) * (i + 1)
            SumOfNum += (i + 1)
            Total += input(i)
        Next
        For i As Integer = LWMAPeriod To input.Length
            retArray.Add(Sum / SumOfNum) 'Add LWMA value
            ' The last window's average is added before this exit.
            If i = input.Length Then Exit For
            ' Every weight in the window drops by one, the oldest to 0, and the new entry gets period.
            Sum -= Total
            Total -= input(i - LWMAPeriod)
            Sum += input(i) * LWMAPeriod
            Total += input(i)
        Next
        Return retArray.ToArray
    End Function
End Class
