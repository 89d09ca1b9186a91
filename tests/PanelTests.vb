Imports System.IO
Imports Xunit

Public Class PanelTests
    Private Shared Sub Wheel(ByVal frm As Form1, ByVal delta As Integer)
        Raise(frm, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, delta))
    End Sub

    <Fact> Public Sub BandsLeaveStandbyAndReturnToIt()
        Dim frm As Form1 = Start()
        Try
            Sent()
            Click(frm, "ctrBands0")
            Assert.Equal({"1 1 1 1 1 1 1 0 1", "1 0 0 0 0 1 0 0 2", "0 0 0 0 0 0 0 0 3"}, Sent())
            Assert.Equal("128", Tuning(frm))
            Click(frm, "ctrBands4")
            Assert.Equal({"0 0 0 0 1 1 0 0 2", "0 0 0 0 0 0 0 0 3"}, Sent())
            Click(frm, "ctrBands2")
            Assert.Equal({"0 0 1 0 0 1 0 0 2", "0 0 0 0 0 0 0 0 3"}, Sent())
            Click(frm, "ctrBands5")
            Dim frames As String() = Sent()
            Assert.NotEmpty(frames)
            Assert.All(frames, Sub(f) Assert.StartsWith("0 0 0 0 0 0 0 0", f))
            Assert.Equal("0", Tuning(frm))
        Finally
            CloseWindow(frm)
        End Try
    End Sub

    <Fact> Public Sub KeysAndWheelMoveOneStepWithinTheScale()
        Dim frm As Form1 = Start()
        Try
            Click(frm, "ctrBands0")
            Sent()
            Key(frm, Keys.Right)
            Assert.Equal("133", Tuning(frm))
            Assert.Equal({"0 1 0 1 1 1 1 0 1"}, Sent())
            Wheel(frm, -120)
            Assert.Equal("128", Tuning(frm))
            Key(frm, Keys.Left)
            Wheel(frm, 120)
            Assert.Equal("128", Tuning(frm))
            Click(frm, "ctrStep0")
            For i As Integer = 1 To 14
                Key(frm, Keys.Right)
            Next
            Assert.Equal("255", Tuning(frm))
            Assert.Equal(255, CType(frm.Controls("Tunning"), HScrollBar).Value)
            For i As Integer = 1 To 27
                Key(frm, Keys.Left)
            Next
            Assert.Equal("0", Tuning(frm))
            Assert.Equal("1 1 1 1 1 1 1 1 1", Sent().Last())
        Finally
            CloseWindow(frm)
        End Try
    End Sub

    <Fact> Public Sub StepButtonsSetTheStep()
        Dim frm As Form1 = Start()
        Try
            Click(frm, "ctrBands1")
            Dim expected As Integer = 128
            For Each s As Integer In {0, 1, 2, 3}
                Click(frm, "ctrStep" & s)
                Key(frm, Keys.Right)
                expected += {10, 5, 2, 1}(s)
                Assert.Equal(expected.ToString, Tuning(frm))
            Next
        Finally
            CloseWindow(frm)
        End Try
    End Sub

    <Fact> Public Sub AntennaAttenuatorAndPreamplifierSendRegister3()
        Dim frm As Form1 = Start()
        Try
            Sent()
            Click(frm, "ctrAnt2")
            Assert.Empty(Sent())
            Click(frm, "ctrBands0")
            Sent()
            Click(frm, "ctrAnt2")
            Assert.Equal({"1 0 0 0 0 0 0 0 3"}, Sent())
            Click(frm, "ctrAtten1")
            Assert.Equal({"1 1 0 0 0 0 0 0 3"}, Sent())
            Click(frm, "ctrAtten2")
            Assert.Equal({"1 0 1 0 0 0 0 0 3"}, Sent())
            Click(frm, "ctrAtten3")
            Assert.Equal({"1 1 1 0 0 0 0 0 3"}, Sent())
            Click(frm, "ctrPreAmpl")
            Assert.Equal({"1 1 1 0 1 0 0 0 3", "1 1 1 1 1 0 0 0 3"}, Sent())
            Click(frm, "ctrAnt1")
            Assert.Equal({"0 1 1 1 1 0 0 0 3"}, Sent())
            Click(frm, "ctrPreAmpl")
            Assert.Equal({"0 1 1 0 1 0 0 0 3", "0 1 1 0 0 0 0 0 3"}, Sent())
            Click(frm, "ctrAtten0")
            Assert.Equal({"0 0 0 0 0 0 0 0 3"}, Sent())
        Finally
            CloseWindow(frm)
        End Try
    End Sub

    <Fact> Public Sub MinimizeAboutAndCloseFromTheCorner()
        Dim frm As Form1 = Start()
        Try
            Click(frm, "btnMinimize")
            ' Mono reads the state back from _NET_WM_STATE, which openbox may leave empty; WM_STATE
            ' tells what the window manager did with the window.
            WaitFor(Function()
                        Dim xprop As New Diagnostics.ProcessStartInfo("xprop", "-name """ & frm.Text & """ WM_STATE") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                        Return Diagnostics.Process.Start(xprop).StandardOutput.ReadToEnd().Contains("Iconic")
                    End Function)
            Dim aboutClick As IAsyncResult = Click(frm, "btnAbout", False)
            Dim about As Form3 = WaitFor(Function() Application.OpenForms.OfType(Of Form3).FirstOrDefault(Function(f) f.Visible))
            about.Invoke(Sub() about.Close())
            ' A person's double-click on the corner comes only after the About click has returned.
            WaitFor(Function() aboutClick.IsCompleted)
        Catch
            CloseWindow(frm)
            Throw
        End Try
        File.Delete(Bag)
        Sent()
        Raise(frm, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 10, 10, 0))
        Closed()
        Assert.Equal("0 0 0 0 0 0 0 0 3", Sent().Reverse().Skip(1).First())
        Assert.True(File.Exists(Bag))
    End Sub
End Class
