''' <summary>
''' Declares a public class; this declaration itself adds no members or behavior.
''' </summary>
Public Class FrmDL

End Class
