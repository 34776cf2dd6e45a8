''' <summary>
''' Start-up window that modMain shows, fills with progress text, then closes.
''' </summary>
Public Class frmStart

End Class
