Imports Microsoft.Win32

''' <summary>Issue "IKEv1": the outside IPsec client's installer, client window and status.</summary>
Public Class IkeV1Tests
    ''' <summary>
    ''' Registry key of the service that the IPsec client installer registers. Ready deletes it
    ''' before each test, so only its installed flag decides whether the client counts as present.
    ''' </summary>
    Private Const Service As String = "SYSTEM\CurrentControlSet\services\ipsecd"
    ''' <summary>
    ''' Per-user site file named elnerex. Connect writes the chosen server's host into it, and test
    ''' two reads its lines back.
    ''' </summary>
    Private Shared ReadOnly Site As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Shrew Soft VPN", "sites", "elnerex")

    ''' <summary>The program as after a login, with the IPsec client installed (or not).</summary>
    Private Shared Function Ready(ByVal installed As Boolean) As frmCenter
        LoginTests.LoggedIn()
        ' DeleteSubKeyTree is called with throwOnMissing False, so a key that is already absent is
        ' no error.
        Registry.LocalMachine.DeleteSubKeyTree(Service, False)
        ' The test waits for the installer to exit, so the service key exists before the IPsec
        ' page is opened and reads it.
        If installed Then Process.Start("mono", """" & Path.Combine(AppDir(), "bin", "ikev1.exe") & """").WaitForExit()
        Dim c As frmCenter = Center()
        Click(c.lblIPSec)
        Return c
    End Function

    <Fact>
    Public Sub WithoutTheClientTheInstallerIsOfferedAndIKEv1ListsAfterIt()
        OnUI(Sub()
                 Dim c As frmCenter = Ready(False)
                 ' Two Yes answers are queued before the choice is made, one for each of the two
                 ' boxes asserted below.
                 Answers.Enqueue(DialogResult.Yes)
                 Answers.Enqueue(DialogResult.Yes)
                 ' There is no service key, so checking IKEv1 raises both boxes and the choice
                 ' falls back to IKEv2, as the next two asserts show.
                 c.rbtnIKEv1.Checked = True
                 Assert.Equal({"Eror|Install IKEv1 driver first", "Warning|Please choose Standard Edition when install"}, Boxes)
                 Assert.True(c.rbtnIKEv2.Checked)
                 Assert.Equal(EnmuVPNModeChoice.IKEv2, VPNMode)
                 ' The key is read once the installer has finished, as a user would: Mono keeps the first
                 ' reading of a key, so one made while the installer writes it would stay empty.
                 WaitFor(Function() File.Exists(Path.Combine(AppDir(), "bin", "calls.log")) AndAlso File.ReadAllText(Path.Combine(AppDir(), "bin", "calls.log")).Contains("ikev1: installed"), "the installation")
                 Assert.Equal(Path.Combine(AppDir(), "bin", "ipsecd.exe") & " -service", Registry.LocalMachine.OpenSubKey(Service).GetValue("ImagePath"))
                 Assert.True(Directory.Exists(Path.GetDirectoryName(Site)))
                 ' The key is in place now, so this time IKEv1 stays chosen. Its list has three
                 ' rows, where the IKEv2 list on the same page has four.
                 c.rbtnIKEv1.Checked = True
                 Assert.Equal(EnmuVPNModeChoice.IKEv1, VPNMode)
                 Assert.Equal({"US West", "Hong Kong", "Lost"}, Names(c.lsvIPSec))
                 ' Going back to the page keeps IKEv1.
                 Click(c.lblHome)
                 Click(c.lblIPSec)
                 Assert.Equal(EnmuVPNModeChoice.IKEv1, VPNMode)
                 Assert.Equal({"US West", "Hong Kong", "Lost"}, Names(c.lsvIPSec))
             End Sub)
    End Sub

    <Fact>
    Public Sub ConnectFollowsTheClientsWindowAndDisconnectStopsIt()
        OnUI(Sub()
                 Dim c As frmCenter = Ready(True)
                 c.rbtnIKEv1.Checked = True
                 c.lsvIPSec.Items(1).Selected = True
                 c.btnConnect.PerformClick()
                 Assert.Contains("s:network-host:127.0.0.4", File.ReadAllLines(Site))
                 ' Connecting is set as the click returns. Online comes only later, once the
                 ' client reports, so it is waited for.
                 Assert.Equal(EnmuVPNStatus.Connecting, VPNStatus)
                 WaitFor(Function() VPNStatus = EnmuVPNStatus.Online, "online")
                 Assert.Equal("Hong Kong-IKEv1-ONLINE", c.lblLeftStatus.Text)
                 Assert.Contains("ipsecc: site elnerex host 127.0.0.4 user demo", File.ReadAllLines(Path.Combine(AppDir(), "bin", "calls.log")))
                 ' The same button disconnects on a second click. Offline is set at once, and the
                 ' client process is then awaited until it has exited.
                 c.btnConnect.PerformClick()
                 Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                 WaitFor(Function() Process.GetProcessesByName("ipsecc").Length = 0, "the client stopped")
             End Sub)
    End Sub

    <Fact>
    Public Sub AServerThatDoesNotResolveEndsOffline()
        OnUI(Sub()
                 Dim c As frmCenter = Ready(True)
                 c.rbtnIKEv1.Checked = True
                 ' Row 2 is Lost, the server whose name does not resolve.
                 c.lsvIPSec.Items(2).Selected = True
                 c.btnConnect.PerformClick()
                 WaitFor(Function() File.Exists(Path.Combine(AppDir(), "bin", "calls.log")) AndAlso File.ReadAllText(Path.Combine(AppDir(), "bin", "calls.log")).Contains("ipsecc: Disconnected"), "the client's answer")
                 WaitFor(Function() VPNStatus = EnmuVPNStatus.Offline, "offline")
                 Assert.Equal("Lost-IKEv1-OFFLINE", c.lblLeftStatus.Text)
             End Sub)
    End Sub
End Class
