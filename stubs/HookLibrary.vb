' Stand-in for the engine's keyboard hook library (HookLibrary): only the type that a hot key
' action hands to a module.
Namespace HookLibrary

    Public Class KeyStroke
    End Class

End Namespace
