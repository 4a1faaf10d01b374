' Stand-in for the launcher: it makes the folders that the launcher makes, hands each plug-in a host, prints what
' each plug-in gives, and shows each plug-in's settings panel on a tab of one window.
Module Launcher

    Private Class Host
        Implements IHost
    End Class

    Sub Main()
        IO.Directory.CreateDirectory(Application.StartupPath & "\Game Configs")
        IO.Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.Temp & "\CryToolsTemp")
        Dim Plugins As CTPlugin() = {New CT.CrysisLoader.Plugintool(), New CT.CrysisWarheadLoader.Plugintool(), New CT.FarCryLoader.Plugintool()}
        Dim Panels As Control() = {New CT.CrysisLoader.MainControl(), New CT.CrysisWarheadLoader.MainControl(), New CT.FarCryLoader.MainControl()}
        Dim Tabs As New TabControl With {.Dock = DockStyle.Fill}
        For Index As Integer = 0 To Plugins.Length - 1
            Dim Plugin As CTPlugin = Plugins(Index)
            Plugin.Initialize(New Host)
            Console.WriteLine(Plugin.Name & Environment.NewLine & Plugin.PluginDesc)
            Console.WriteLine("IniFileName: " & Plugin.IniFileName)
            PrintList("SPLevels", Plugin.SPLevels)
            Dim MPLevels As Array() = {Plugin.MPLevels1, Plugin.MPLevels2, Plugin.MPLevels3, Plugin.MPLevels4, Plugin.MPLevels5, Plugin.MPLevels6}
            If Plugin.MPModes IsNot Nothing Then
                For Mode As Integer = 0 To Plugin.MPModes.Length - 1
                    PrintList(Plugin.MPModes(Mode), MPLevels(Mode))
                Next
            End If
            PrintList("ModsLevels", Plugin.ModsLevels)
            Console.WriteLine()
            Dim Page As New TabPage(Plugin.Name)
            Page.Controls.Add(Panels(Index))
            Tabs.TabPages.Add(Page)
        Next
        Dim Window As New Form With {.Text = "Launcher", .Width = 620, .Height = 380}
        Window.Controls.Add(Tabs)
        Application.Run(Window)
    End Sub

    ' A list's names, leaving out its empty slots; a list that is Nothing prints as none.
    Private Sub PrintList(ByVal Title As String, ByVal List As Array)
        Dim Names As New List(Of String)
        If List IsNot Nothing Then
            For Each Name As String In List
                If Name IsNot Nothing Then Names.Add(Name)
            Next
        End If
        Console.WriteLine(Title & ": " & If(List Is Nothing, "none", String.Join(", ", Names)))
    End Sub
End Module
