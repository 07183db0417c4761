''' <summary>
''' Converts the Julian dates of the chart (days since noon of 1 January 4713 BC) to dates.
''' </summary>
Public Class JulianToDateTime

    ''' <summary>
    ''' Julian date 2415018.5 is midnight of 30 December 1899, OLE date 0; 2451545.0 is noon of
    ''' 1 January 2000.
    ''' </summary>
    Public Shared Function FromJDate(ByVal jd As Double) As Date
        Return Date.FromOADate(jd - 2415018.5)
    End Function

End Class
