Imports CT.CrysisLoader

Public Class CrysisLoaderTests
    Inherits PanelTest

    Public Sub New()
        MyBase.New("Crysis.ini")
    End Sub

    <Fact>
    Public Sub PanelOpensOnAFreshProfile()
        Dim Panel As MainControl = Open(Of MainControl)()
        AssertFreshProfile(Panel.btnCrysisSave, Panel.CrysisWidth, Panel.CrysisHeight)
    End Sub
End Class
