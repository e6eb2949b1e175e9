' Stand-in for the enums of the Microsoft Scripting Runtime (scrrun.dll), which can't be had here.
Namespace Scripting
    <System.Flags>
    Public Enum FileAttribute
        Normal = 0
        [ReadOnly] = 1
        Hidden = 2
        [System] = 4
        Volume = 8
        Directory = 16
        Archive = 32
        [Alias] = 1024
        Compressed = 2048
    End Enum

    Public Enum IOMode
        ForReading = 1
        ForWriting = 2
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
        TristateMixed = -2
        TristateTrue = -1
        TristateFalse = 0
    End Enum
End Namespace
