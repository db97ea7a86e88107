''' <summary>
''' An empty class body that declares no members or behaviour of its own.
''' </summary>
Public Class 添加界面

End Class
