''' <summary>
''' Declares frmAfterFnishSetup as an empty class that adds no fields, handlers or behaviour of its
''' own.
''' </summary>
Public Class frmAfterFnishSetup

End Class
