''' <summary>
''' Declares the LogFrm class with an empty body: no fields, properties or handlers.
''' </summary>
Public Class LogFrm

End Class
