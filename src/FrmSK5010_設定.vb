''' <summary>The settings form (SKELETON: to be filled).</summary>
Public Class FrmSK5010_設定
    Inherits Form
End Class
