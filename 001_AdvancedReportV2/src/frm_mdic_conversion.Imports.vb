Imports AdvancedReportV2.frm_mdic_conversion

Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form
End Class
