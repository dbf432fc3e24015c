' Placeholders so the program builds; each issue replaces its own entries with the real window.
Public Class Min_Max_Setup
    Inherits System.Windows.Forms.Form
End Class

Public Class Form1
    Inherits System.Windows.Forms.Form
End Class
