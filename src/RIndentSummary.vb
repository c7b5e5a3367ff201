' Declares a class whose constructor only calls InitializeComponent; DevExpress report UI types
' are imported.
Imports DevExpress.XtraReports.UI

Public Class RIndentSummary

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
