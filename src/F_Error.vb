''' <summary>
''' Shown by TPrint and FBlock instead of their windows when the year check fails.
''' </summary>
Public Class F_Error
End Class
