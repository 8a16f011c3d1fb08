''' <summary>
''' Busy indicator placed on forms that run a blocking call (a connection test, a licence query):
''' the form shows it before the call and hides it after. It has no value to set; the bar runs as a
''' marquee while the window can repaint.
''' </summary>
Public Class JK_ProgressBar

End Class
