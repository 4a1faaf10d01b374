Imports CT.CrysisWarheadLoader

Public Class CrysisWarheadLoaderTests
    Inherits PanelTest

    Public Sub New()
        MyBase.New("CrysisWarhead.ini")
    End Sub

    <Fact>
    Public Sub PanelOpensOnAFreshProfile()
        Dim Panel As MainControl = Open(Of MainControl)()
        AssertFreshProfile(Panel.btnCrysisWarheadSave, Panel.CrysisWidth, Panel.CrysisHeight)
    End Sub
End Class
