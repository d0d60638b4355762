''' <summary>
''' Declares the FormP class, which holds no members in this body.
''' </summary>
Public Class FormP

End Class
