''' <summary>
''' A window type that only derives from the Windows Forms Form class.
''' </summary>
Public Class DataForm
    Inherits System.Windows.Forms.Form
End Class
