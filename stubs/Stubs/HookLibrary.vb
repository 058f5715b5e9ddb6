' Stand-in for the engine's keyboard hook library: the parts only name the KeyStroke type.
Namespace HookLibrary
    Public Class KeyStroke
    End Class
End Namespace
