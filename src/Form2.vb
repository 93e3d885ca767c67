''' <summary>
''' Adds no fields, methods or event handlers to the Form2 class.
''' </summary>
Public Class Form2

End Class
