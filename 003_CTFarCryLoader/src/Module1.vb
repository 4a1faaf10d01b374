''' <summary>
''' Assembly-wide string fields for Far Cry paths and two further values; the tests set
''' FarCryGameExe or FarCryEditorExe before calling SaveFarCryini.
''' </summary>
Module Module1
    Friend FarCryini As String
    Friend FarCryGameExe As String
    Friend FarCryEditorExe As String
    Friend FarCryGameFolder As String
    Friend FarCryBin32Folder As String
    Friend FarCryBin64Folder As String
    Friend FarCryModsFolder As String
    Friend FarCrySPLevelsFolder As String
    Friend FarCryMPLevelsFolder As String
    Friend FarCryintX As String
    Friend FarCryintY As String
End Module
