' Declares an empty form class in the ZallaNor namespace, with no members.
Namespace ZallaNor
Public Class frmicon


End Class
End Namespace
