''' <summary>
''' Declares a public class that here holds no members, state or behavior.
''' </summary>
Public Class frm_mdic_tusreport

End Class
