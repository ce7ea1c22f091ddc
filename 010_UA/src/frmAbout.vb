''' <summary>
''' The about box of every Usage Agent program.
''' </summary>
Public Class frmAbout
    Inherits Form

End Class
