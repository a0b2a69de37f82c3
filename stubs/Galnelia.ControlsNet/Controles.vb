' Stand-in for the company's control library (Galnelia.ControlsNet), which no package registry
' serves. The forms set only standard properties on these controls, so each one is a plain
' subclass of the Windows Forms control it is drawn as.
Imports System.Windows.Forms

Public Class secBOTAO
    Inherits Button
End Class

Public Class secFLATBOTAO
    Inherits Button
End Class

Public Class secPANEL
    Inherits Panel
End Class

Public Class secCOMBOBOX
    Inherits ComboBox
End Class

Public Class secTEXT
    Inherits TextBox
End Class
