''' <summary>
''' The window of the TPrint command (behind its year check): the sheet editor with its print
''' settings.
''' </summary>
Public Class F_Print
End Class
