''' <summary>The rules of Utils.GetLinkFromName, which makes every web link.</summary>
Public Class LinkTests

    <Fact>
    Public Sub GetLinkFromName_FollowsItsRules()
        ' Accented capitals are lowered before they are mapped.
        Assert.Equal("eaiouunc", Utils.Utils.GetLinkFromName("ÉÁÍÓÚÜÑÇ"))
        ' Runs of spaces collapse to one hyphen; the ends are trimmed.
        Assert.Equal("nandu-azul", Utils.Utils.GetLinkFromName("  Ñandú   Azul "))
        ' Existing hyphens are kept.
        Assert.Equal("a---b", Utils.Utils.GetLinkFromName("a - b"))
        ' Other characters are dropped.
        Assert.Equal("mesa-50cm", Utils.Utils.GetLinkFromName("Mesa (50cm)!"))
        Assert.Equal("cafe", Utils.Utils.GetLinkFromName("Café™"))
    End Sub

End Class
