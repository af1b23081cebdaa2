Partial Public Class Home
End Class
