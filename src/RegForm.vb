''' <summary>
''' The trial check over the values that WARegistry keeps under HKLM Software\Radion.
''' </summary>
Public Class RegForm

    ''' <summary>
    ''' True once the 30-day trial is over. A registered copy never expires; the day the period
    ''' ends, WARegistry.Expired records it by setting the period to 0. A day of 0 or less, as
    ''' ExpiryPeriod gives with the date set before the trial's start, is no running trial either.
    ''' </summary>
    Public Function productExpired() As Boolean
        If (WARegistry.IsRegistered(appKey)) Then
            Return False
        End If
        If (WARegistry.ExpiryPeriod(Nothing, appKey) <= 0) Then
            Return WARegistry.Expired(appKey)
        End If
        Return False
    End Function

End Class
