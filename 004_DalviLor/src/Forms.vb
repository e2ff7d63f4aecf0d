' The program's other screens, as far as general.vb names them (its form fields); none is opened
' by the code present.
Public Class frmEULA
    Inherits Form
End Class
Public Class frmDistributor1
    Inherits Form
End Class
Public Class frmDistributor2
    Inherits Form
End Class
Public Class frmL1
    Inherits Form
End Class
Public Class frmL2
    Inherits Form
End Class
Public Class frmC1
    Inherits Form
End Class
Public Class frmC2
    Inherits Form
End Class
Public Class frmC3
    Inherits Form
End Class
Public Class frmC5
    Inherits Form
End Class
Public Class frmP1
    Inherits Form
End Class
Public Class frmP2
    Inherits Form
End Class
Public Class frmP3
    Inherits Form
End Class
Public Class frmP4
    Inherits Form
End Class
Public Class frmP5
    Inherits Form
End Class
Public Class frmP6
    Inherits Form
End Class
Public Class frmP9
    Inherits Form
End Class
