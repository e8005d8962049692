''' <summary>
''' Empty form class that declares no members and adds no behaviour.
''' </summary>
Public Class FormStart

End Class
