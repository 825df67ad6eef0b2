Imports System.Reflection
Imports Xunit

''' <summary>The window, tray and menu jobs, from the program's start.</summary>
Public Class WindowTests

    <Fact>
    Public Sub StartBuildsTheWindowThenGoesToTheTray()
        Using program As New RunningProgram()
            program.Run(Sub()
                            ' The pattern matches Load.init's title: the program title, a space,
                            ' then a four-part version.
                            Assert.Matches("^\S.* \d+\.\d+\.\d+\.\d+$", program.Form.Text)
                            Assert.NotNull(program.Form.PictureBox1.Image)
                            Assert.NotNull(program.Form.PictureBox3.Image)
                            Assert.NotNull(program.Form.Icon)
                            ' After start-up, the window is hidden and only the tray icon shows.
                            Assert.False(program.Form.Visible)
                            Assert.True(program.Form.trybar.Visible)
                        End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TrayDoubleClickAndShowWindowShowTheWindow()
        Using program As New RunningProgram()
            ' NotifyIcon has no public way to raise a double-click, so its protected OnDoubleClick
            ' is called through reflection.
            Dim doubleClick = GetType(Windows.Forms.NotifyIcon).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic)
            program.Run(Sub() doubleClick.Invoke(program.Form.trybar, {EventArgs.Empty}))
            Assert.True(program.Run(Function() program.Form.Visible))
            program.Run(Sub() program.Form.Hide())
            program.Run(Sub() program.Form.ShowAppToolStripMenuItem.PerformClick())
            Assert.True(program.Run(Function() program.Form.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub CloseButtonHidesToTheTray()
        Using program As New RunningProgram()
            program.Run(Sub() program.Form.ShowAppToolStripMenuItem.PerformClick())
            program.Run(Sub() program.Form.Close())
            ' Closing leaves the form neither shown nor disposed, so the message loop keeps
            ' running.
            Assert.False(program.Run(Function() program.Form.Visible Or program.Form.IsDisposed))
            ' Ended waits its full ten seconds here before it returns False.
            Assert.False(program.Ended())
            program.Run(Sub() Windows.Forms.Application.Exit())
            Assert.True(program.Ended())
        End Using
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgramAndRemovesTheTrayIcon()
        ' Any existing state file counts as a running simulator, so one line is enough for the
        ' connection to open.
        Using program As New RunningProgram("Title=A")
            program.Tick(program.Form.ConnectSim)
            Dim tray = program.Form.trybar
            program.Run(Sub() program.Form.ExitToolStripMenuItem2.PerformClick())
            Assert.True(program.Ended())
            ' The tray icon's Icon is expected to be cleared on exit, and Released shows that the
            ' connection let go of the state file.
            Assert.Null(tray.Icon)
            Assert.True(program.Released())
        End Using
    End Sub

    <Fact>
    Public Sub CheckUpdateShowsWhyUpdateXmlCannotBeRead()
        Using program As New RunningProgram()
            program.Run(Sub() program.Form.CheckUpdateToolStripMenuItem.PerformClick())
            ' "FILE" is the element name that Get_xml_file puts into its failure message.
            Assert.StartsWith("Could not read FILE: ", program.Run(Function() program.Form.tblb.Text))
        End Using
    End Sub

    <Fact>
    Public Sub SimulatorNotOpenedWithinATickTurnsTheWindowRed()
        Using program As New RunningProgram("Title=A")
            ' Both ticks run inside one Invoke, so the posted open reply can't be handled between
            ' them, and the second tick finds the connection still unopened.
            program.Tick(program.Form.ConnectSim, 2)
            Assert.Equal("Connection Closed - P3D", program.Status("Connection Closed"))
            Assert.Equal(MetroFramework.MetroColorStyle.Red, program.Run(Function() program.Form.Style))
            Assert.True(program.Released())
        End Using
    End Sub

End Class
