' UNFINISHED: temporary form holding only the members its callers use; written in issue 8.
Public Class F_Generos
    Inherits Form
End Class
