''' <summary>
''' Declares the AddServer class, which has no members or logic here.
''' </summary>
Public Class AddServer

End Class
