''' <summary>The report window (SKELETON: to be filled).</summary>
Public Class mFrmRptPrint
    Inherits Form
End Class
