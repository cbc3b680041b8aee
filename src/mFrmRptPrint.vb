''' <summary>
''' The suite's print-preview form. This program only creates it.
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form
End Class
