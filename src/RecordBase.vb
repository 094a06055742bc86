''' <summary>
''' Common base of the record views; it holds nothing of its own.
''' </summary>
Public Class RecordBase
End Class
