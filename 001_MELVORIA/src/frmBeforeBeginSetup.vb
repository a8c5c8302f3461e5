''' <summary>
''' Declares frmBeforeBeginSetup as an empty class that adds no fields, handlers or behaviour of its
''' own.
''' </summary>
Public Class frmBeforeBeginSetup

End Class
