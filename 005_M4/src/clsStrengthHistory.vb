' Tracks how long successive strength readings for one currency stay above 7 (HIGH) or below 2
' (LOW), and raises ZoneAlert once a stay in one zone lasts longer than
' THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS. Callers pass each new reading to DetermineRSZoneStatus
' and then read ZoneAlert and ZoneRange. The entry time, zone name and in-zone flag are shared
' state: StartRangeTrackingNow sets them and a neutral reading clears them.
Imports System
Imports Microsoft.VisualBasic

#Region "clsStrengthHistory class"
''' <summary>
''' Logs the time a RS symbol has either entered or exited a neutral RS range
''' </summary>
''' <remarks></remarks>
Public Class clsStrengthHistory
    Inherits Object
#Region "data members"
    ''' <summary>
    ''' m_currentZoneRange holds "HIGH" or "LOW" while a zone is tracked, is cleared by a neutral
    ''' reading, and is Nothing before the first reading outside 2 to 7.
    ''' </summary>
    Private m_Currency, m_currentZoneRange As String
    Private m_inAZone As Boolean
    Private m_timeEnteredZone As DateTime
    Private m_ZoneAlert As Boolean 'flag indicating time limit reached.
#End Region

#Region "Properties"
    Public ReadOnly Property ZoneAlert() As Boolean
        Get
            Return m_ZoneAlert
        End Get
    End Property
    Public ReadOnly Property ZoneRange() As String
        Get
            Return m_currentZoneRange
        End Get
    End Property
    Public ReadOnly Property CurrencyType() As String
        Get
            Return Me.m_Currency
        End Get
    End Property

#End Region

#Region "constructor"
    Public Sub New(ByVal currencyType As String)
        m_Currency = currencyType
    End Sub
#End Region

#Region "class methods"
    Private Sub StartRangeTrackingNow(ByVal newRangeZone As String)
        m_inAZone = True
        ' Now is the local clock at the call, so the measured stay is the time between calls, not
        ' between any timestamps carried by the readings.
        m_timeEnteredZone = Now
        m_currentZoneRange = newRangeZone
        m_ZoneAlert = False
    End Sub
    ''' <summary>
    ''' Readings of exactly 7 or exactly 2 fall into the neutral branch and reset tracking. For the
    ''' sequence 8, 8, 1, tracking restarts at the 1 because the zone flips from HIGH to LOW.
    ''' </summary>
    Public Sub DetermineRSZoneStatus(ByVal newStrengthValue As Double)
        If newStrengthValue > 7 Then 'entered HIGH RS zone
            If Not m_inAZone Then
                StartRangeTrackingNow("HIGH")
            Else
                If m_currentZoneRange = "HIGH" Then
                    ' The alert only turns on here. It stays True on later HIGH readings and turns
                    ' off only when tracking restarts or a neutral reading arrives.
                    If DateDiff(DateInterval.Second, m_timeEnteredZone, Now) > THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS Then
                        m_ZoneAlert = True
                    End If
                Else
                    StartRangeTrackingNow("HIGH")

                End If
            End If
        ElseIf newStrengthValue < 2 Then ' entered LOW RS zone
            If Not m_inAZone Then
                StartRangeTrackingNow("LOW")
            Else
                If m_currentZoneRange = "LOW" Then
                    If DateDiff(DateInterval.Second, m_timeEnteredZone, Now) > THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS Then
                        m_ZoneAlert = True
                    End If
                Else
                    StartRangeTrackingNow("LOW")
                End If
            End If
        Else 'neutral. reset
            m_inAZone = False
            m_ZoneAlert = False
            m_currentZoneRange = ""
        End If
    End Sub

#End Region

End Class
#End Region
