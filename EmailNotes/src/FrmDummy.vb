''' <summary>
''' Declares a form class with an empty body: no fields, methods or event handlers.
''' </summary>
Public Class FrmDummy

End Class
