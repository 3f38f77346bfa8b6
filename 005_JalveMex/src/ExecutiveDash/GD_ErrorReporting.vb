' Declares a module-level public StreamWriter that any code in the project can reach.
Namespace ExecutiveDash
Module GD_ErrorReporting

    Public sw As System.IO.StreamWriter

End Module
End Namespace
