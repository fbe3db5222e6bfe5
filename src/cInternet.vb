''' <summary>
''' Public class with no members; it holds no state and does nothing.
''' </summary>
Public Class cInternet


End Class
