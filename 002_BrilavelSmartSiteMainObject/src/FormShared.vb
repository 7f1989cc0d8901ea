' Declares the public class FormShared, with no members, inside the Forms namespace.
Namespace Forms
Public Class FormShared

End Class
End Namespace
