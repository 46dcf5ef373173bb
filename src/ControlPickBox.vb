''' <summary>
''' Declares the class; this code gives it no members or behavior.
''' </summary>
Public Class ControlPickBox

End Class
