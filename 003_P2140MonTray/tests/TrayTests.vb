''' <summary>
''' Exercises the tray's application context, a nested non-public type that is created by reflection
''' and reached through its private context menu and handlers. The menu's status items are refreshed
''' from stats.dat in the tray's folder, so tests write or delete that file and sleep past a refresh
''' before reading item text. Each test calls Exit_Click in a Finally block so the context does not
''' outlive it.
''' </summary>
Public Class TrayTests
    Private ReadOnly folder As String = Path.GetDirectoryName(GetType(frmOptions).Assembly.Location)

    Private Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        ' Reads a private instance field by name; a wrong name makes GetField return Nothing, and
        ' GetValue then throws.
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    Private Shared Sub Invoke(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object())
        ' Calls a private instance method with the given arguments, such as an event handler's
        ' sender and event args.
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Sub

    <Fact>
    Public Sub StatusItemsTakeTheFieldsOfStatsDat()
        File.Delete(Path.Combine(folder, "stats.dat"))
        ' True allows the non-public constructor, and "+" is how reflection names a nested type.
        Dim context As Object = Activator.CreateInstance(GetType(frmOptions).Assembly.GetType("P2140MonTray.P2140MonTray+MyAppContext"), True)
        Dim items As Menu.MenuItemCollection = CType(Field(context, "cm"), ContextMenu).MenuItems
        Try
            ' 1.6 seconds lets at least one refresh run; with no stats.dat, the item shows only
            ' its label.
            Thread.Sleep(1600)
            Assert.Equal("P2140 Temperature: ", items(0).Text)

            File.WriteAllText(Path.Combine(folder, "stats.dat"), "76.9748F|12.84V / 2A|12.0054V / 4A|4.9982V / 2A")
            Thread.Sleep(1600)
            ' The four "|"-separated fields of stats.dat fill items 0, 1, 3 and 4, each after a
            ' tab.
            Assert.Equal("P2140 Temperature: " & vbTab & "76.9748F", items(0).Text)
            Assert.Equal("Power Source: " & vbTab & "12.84V / 2A", items(1).Text)
            Assert.Equal("Primary Rail: " & vbTab & "12.0054V / 4A", items(3).Text)
            Assert.Equal("Secondary Rail: " & vbTab & "4.9982V / 2A", items(4).Text)
            Assert.Equal("Options. . .", items(6).Text)
            Assert.Equal("Exit", items(8).Text)

            ' Deleting stats.dat keeps the last values on show instead of clearing them.
            File.Delete(Path.Combine(folder, "stats.dat"))
            Thread.Sleep(1600)
            Assert.Equal("Secondary Rail: " & vbTab & "4.9982V / 2A", items(4).Text)

            ' A click with any button goes through the handler without throwing.
            Invoke(context, "ni_MouseDown", Field(context, "_ni"), New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        Finally
            Invoke(context, "Exit_Click", Nothing, EventArgs.Empty)
        End Try
    End Sub

    <Fact>
    Public Sub LauncherItemRunsAnInstalledP2140InItsOwnFolder()
        Dim programFolder As String = "/Program Files/Alroria/bin"
        ' Records the highest folder level that did not yet exist, so Finally deletes only what
        ' this test created.
        Dim created As String = If(Not Directory.Exists("/Program Files"), "/Program Files", If(Not Directory.Exists("/Program Files/Alroria"), "/Program Files/Alroria", programFolder))
        Dim record As String = Path.Combine(Path.GetTempPath(), "P2140-launched.txt")
        Dim context As Object = Nothing
        Try
            Directory.CreateDirectory(programFolder)
            ' The shell script named P2140.exe writes its working folder to record, which shows
            ' the item runs it inside programFolder.
            File.WriteAllText(Path.Combine(programFolder, "P2140.exe"), "#!/bin/sh" & vbLf & "pwd > '" & record & "'" & vbLf)
            Process.Start("chmod", "+x '" & programFolder & "/P2140.exe'").WaitForExit()
            File.Delete(record)

            context = Activator.CreateInstance(GetType(frmOptions).Assembly.GetType("P2140MonTray.P2140MonTray+MyAppContext"), True)
            Dim items As Menu.MenuItemCollection = CType(Field(context, "cm"), ContextMenu).MenuItems
            ' With P2140.exe present, the launch item takes index 6 and pushes Options to 8.
            Assert.Equal("Launch PSUmoni 2140", items(6).Text)
            Assert.Equal("Options. . .", items(8).Text)

            items(6).PerformClick()
            Assert.True(OptionsTests.WaitFor(Function() File.Exists(record) AndAlso New FileInfo(record).Length > 0))
            Assert.Equal(programFolder, File.ReadAllText(record).Trim())
        Finally
            If context IsNot Nothing Then Invoke(context, "Exit_Click", Nothing, EventArgs.Empty)
            If Directory.Exists(created) Then Directory.Delete(created, True)
            File.Delete(record)
        End Try
    End Sub
End Class
