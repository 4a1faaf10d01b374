' Holds project-wide Friend state: a reference to a MainControl form and strings for the game
' folders, the executables, the INI file and the editor path.
Imports CryTools.Interfaces.FileDirSearch

Module Module1
    Friend frm As MainControl
    Friend CrysisWarheadintX As String
    Friend CrysisWarheadintY As String
    Friend CrysisWarheadGameFolder As String
    Friend CrysisWarheadBin64Folder As String
    Friend CrysisWarheadBin32Folder As String
    Friend CrysisWarheadModsFolder As String
    Friend CrysisWarheadSPLevelsFolder As String
    Friend CrysisWarheadMPLevelsFolder As String

    Friend CrysisWarheadGameExe As String

    Friend CrysisWarheadini As String
    Friend CrysisWarheadEditorExe As String
    ''' <summary>
    ''' A text flag rather than a Boolean, starting as "No".
    ''' </summary>
    Friend Formloaded As String = "No"
End Module
