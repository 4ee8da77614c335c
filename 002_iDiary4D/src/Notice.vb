''' <summary>
''' Progress notice shown while UserDBConnection splits an old GPSData table by year; the caller
''' sets the texts and the bar and closes it.
''' </summary>
Public Class Notice

End Class
