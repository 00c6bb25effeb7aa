''' <summary>
''' Declares another window type that derives from the Windows Forms Form class.
''' </summary>
Public Class genhelp
    Inherits System.Windows.Forms.Form
End Class
