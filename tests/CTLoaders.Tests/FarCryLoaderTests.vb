Imports CT.FarCryLoader

Public Class FarCryLoaderTests
    Inherits PanelTest

    Public Sub New()
        MyBase.New("FarCry.ini")
    End Sub

    <Fact>
    Public Sub PanelOpensOnAFreshProfile()
        Dim Panel As MainControl = Open(Of MainControl)()
        AssertFreshProfile(Panel.Save, Panel.FarCryWidth, Panel.FarCryHeight)
    End Sub
End Class
