''' <summary>
''' Header and detail cells share column widths, so resize both together.
''' </summary>
Public Class RIndentCopy

End Class
