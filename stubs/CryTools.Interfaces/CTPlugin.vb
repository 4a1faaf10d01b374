' Stand-in for the launcher's plug-in interface: the members that every game plug-in implements.
Public Interface CTPlugin
    Sub Initialize(ByVal Host As IHost)
    ReadOnly Property Name() As String
    ReadOnly Property DDLType() As String
    ReadOnly Property PlugType() As String
    ReadOnly Property IniFileName() As String
    ReadOnly Property AuthorName() As String
    ReadOnly Property PluginVersion() As String
    ReadOnly Property PluginDesc() As String
    ReadOnly Property PluginSupportURL() As String
    ReadOnly Property SPLevels() As System.Array
    ReadOnly Property MPLevels1() As System.Array
    ReadOnly Property MPLevels2() As System.Array
    ReadOnly Property MPLevels3() As System.Array
    ReadOnly Property MPLevels4() As System.Array
    ReadOnly Property MPLevels5() As System.Array
    ReadOnly Property MPLevels6() As System.Array
    ReadOnly Property MPModes() As System.Array
    ReadOnly Property MapLoadByType() As String
    ReadOnly Property MapLoadByFileName() As String
    ReadOnly Property EditorLoadByType() As String
    ReadOnly Property EditorLoadByFileName() As String
    ReadOnly Property GetGameImage() As System.Drawing.Image
    ReadOnly Property ModsLevels() As System.Array
End Interface
