Imports System.IO
Imports Xunit

Public Class PresetTests
    Private Shared Function Lit(ByVal frm As Form1, ByVal slot As Integer) As Boolean
        Return CType(frm.Controls("ctrMemBand" & slot).BackgroundImage, Bitmap).GetPixel(2, 2).R > 150
    End Function

    <Fact> Public Sub PresetsAreStoredRecalledKeptAndEmptied()
        File.Delete(Bag)
        Dim frm As Form1 = Start()
        Click(frm, "ctrBands0")
        Click(frm, "ctrStep2")
        Key(frm, Keys.Right)
        Click(frm, "ctrAnt2")
        Click(frm, "ctrAtten2")
        Click(frm, "ctrPreAmpl")
        Click(frm, "ctrMem")
        Click(frm, "ctrMemBand0")
        Assert.True(File.Exists(Bag))
        Assert.True(Lit(frm, 0))
        Assert.False(Lit(frm, 1))
        Click(frm, "ctrAnt1")
        Click(frm, "ctrAtten0")
        Click(frm, "ctrPreAmpl")
        Click(frm, "ctrStep0")
        Key(frm, Keys.Right)
        Assert.Equal("140", Tuning(frm))
        Sent()
        Click(frm, "ctrMemBand0")
        Dim frames As String() = Sent()
        Assert.Equal("1 0 1 1 1 0 0 0 3", frames.Last(Function(f) f.EndsWith("3")))
        Assert.Equal("1 0 1 1 1 1 1 0 1", frames.Last())
        Assert.Equal("130", Tuning(frm))
        CloseWindow(frm)

        frm = Start()
        Click(frm, "ctrBands1")
        Assert.False(Lit(frm, 0))
        Click(frm, "ctrBands0")
        Assert.True(Lit(frm, 0))
        Click(frm, "ctrMemBand0")
        Assert.Equal("130", Tuning(frm))
        Key(frm, Keys.Right)
        Assert.Equal("132", Tuning(frm))
        Raise(frm.Controls("ctrMemBand0"), "OnDoubleClick", EventArgs.Empty)
        Assert.False(Lit(frm, 0))
        Sent()
        Click(frm, "ctrMemBand0")
        Assert.Empty(Sent())
        CloseWindow(frm)
    End Sub
End Class
