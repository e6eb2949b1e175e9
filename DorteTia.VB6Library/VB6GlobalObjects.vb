' The VB6 global objects that the programs reach only through VB6Global and VB6Methods; none of
' their members is called, so they carry none.

<VB6Object("VB.Clipboard")> _
Public Class VB6Clipboard
End Class

<VB6Object("VB.Printer")> _
Public Class VB6Printer
End Class

<VB6Object("VB.Printers")> _
Public Class VB6Printers
End Class

<VB6Object("VB.Screen")> _
Public Class VB6Screen
End Class

''' <summary>
''' The hidden form a migrated program may start on; VB6Forms never lists it.
''' </summary>
Public Class VB6HiddenStartupForm
    Inherits System.Windows.Forms.Form
End Class
