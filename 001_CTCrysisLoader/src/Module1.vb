' Holds project-wide shared state: a MainControl reference plus path and setting strings, all
' Nothing at start except Formloaded.
Imports zTheCore

Module Module1

    Friend frm As MainControl
    Friend CrysisintX As String
    Friend CrysisintY As String
    Friend CrysisGameFolder As String
    Friend CrysisBin64Folder As String
    Friend CrysisBin32Folder As String
    Friend CrysisModsFolder As String
    Friend CrysisSPLevelsFolder As String
    Friend CrysisMPLevelsFolder As String
    Friend CrysisGameExe As String
    Friend Crysisini As String
    Friend CrysisEditorExe As String

    ''' <summary>
    ''' Kept as the text "No" rather than as a Boolean.
    ''' </summary>
    Friend Formloaded As String = "No"

End Module
