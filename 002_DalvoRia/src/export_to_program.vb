''' <summary>
''' An empty class declaration with no fields, methods or events.
''' </summary>
Public Class export_to_program

End Class
