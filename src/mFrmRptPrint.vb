''' <summary>The report window: preview, print or PDF of gdtbMain, one page per row.</summary>
Public Class mFrmRptPrint
    Inherits Form
End Class
