' Runs a tray icon that shows power-supply readings, with no main window. At startup the context
' class looks across fixed drives for P2140.exe, builds the menu and starts a worker thread. About
' every 1.3 seconds that thread copies four '|'-separated fields from stats.dat into the first
' menu lines, so the menu order and those indexes must stay in step. A system power event records
' the latest mode in the module-level lastPowerState, and the options dialog reads it. Exit sets a
' flag the worker polls, then ends the message loop.
Imports System
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System.ServiceProcess

Module P2140MonTray
    ''' <summary>
    ''' Stays "Unknown" until the first power mode event, so the options dialog shows that before
    ''' any sleep or resume.
    ''' </summary>
    Private lastPowerState As String = "Unknown"

    Public Sub Main()
        Application.Run(New MyAppContext())
    End Sub

    Private Sub Options_Click(ByVal sender As Object, ByVal e As EventArgs)
        frmOptions.lastPowerState = lastPowerState
        frmOptions.ShowDialog()
    End Sub

    Private Class MyAppContext
        Inherits ApplicationContext

        Private WithEvents ni As New NotifyIcon
        Private cm As New ContextMenu
        Private pwrChangedEventHandler As PowerModeChangedEventHandler

        Private MyName As String = My.Application.Info.AssemblyName
        Private psuMonFullName As String = ""
        Private shuttingDown As Boolean = False

        Public Sub New()


            ' Attempt to find where psumoni is so we can launch it later
            ' Get the list of fixed drives
            Dim drives As DriveInfo() = DriveInfo.GetDrives()
            ' Loop through the list of drives.
            For Each drive As DriveInfo In drives
                If drive.DriveType = DriveType.Fixed Then
                    Try
                        ' A missing folder or a denied subfolder throws here. The catch skips only
                        ' this folder, so the x86 folder and later drives are still searched.
                        Dim F() As String = Directory.GetFiles(Path.Combine(drive.RootDirectory.ToString(), "Program Files\Alroria"), "P2140.exe", SearchOption.AllDirectories)
                        If F.Length > 0 Then
                            psuMonFullName = F(0)
                            ' The first match wins. Exit For stops the drive loop, so later drives
                            ' are not searched.
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                    Try
                        Dim F() As String = Directory.GetFiles(Path.Combine(drive.RootDirectory.ToString(), "Program Files (x86)\Alroria"), "P2140.exe", SearchOption.AllDirectories)
                        If F.Length > 0 Then
                            psuMonFullName = F(0)
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next

            ' The worker writes these lines by index: 0 and 1, then 3 and 4, with 2 as a
            ' separator. Inserting items above index 5 would make it overwrite the wrong lines.
            cm.MenuItems.Add("P2140 Temperature: ")
            cm.MenuItems.Add("Power Source: ")
            cm.MenuItems.Add("-")
            cm.MenuItems.Add("Primary Rail: ")
            cm.MenuItems.Add("Secondary Rail: ")
            cm.MenuItems.Add("-")
            ' The launch item is added only when a path was found. It sits after index 5, so it
            ' never shifts the indexed lines.
            If psuMonFullName.Length > 0 Then
                cm.MenuItems.Add("Launch PSUmoni 2140", New EventHandler(AddressOf PSUmoni_Click))
                cm.MenuItems.Add("-")
            End If
            cm.MenuItems.Add("Options. . .", New EventHandler(AddressOf Options_Click))
            cm.MenuItems.Add("-")
            cm.MenuItems.Add("Exit", New EventHandler(AddressOf Exit_Click))
            ni.Icon = New Icon(My.Application.Info.DirectoryPath & "\Power.ico")
            ni.Text = "Alroria P2140 Monitoring Service"
            ni.ContextMenu = cm
            ni.Visible = True
            Dim t As New Thread(AddressOf StatusRefreshWorker)
            t.Start()

            ' The delegate is kept in a field so Exit can remove the same instance from the static
            ' SystemEvents event.
            pwrChangedEventHandler = New PowerModeChangedEventHandler(AddressOf SystemEvents_PowerModeChanged)
            AddHandler SystemEvents.PowerModeChanged, pwrChangedEventHandler

        End Sub

        Private Sub SystemEvents_PowerModeChanged(ByVal sender As Object, ByVal e As PowerModeChangedEventArgs)
            ' On resume, the marker file is written only if it is absent, so repeated resumes keep
            ' the first copy.
            If e.Mode = Microsoft.Win32.PowerModes.Resume Then
                Dim resumedFile As String = My.Application.Info.DirectoryPath & "\resumed.dat"
                If Not File.Exists(resumedFile) Then
                    ' A folder the user may not write to loses the marker instead of the tray.
                    Try
                        File.WriteAllText(resumedFile, "please do not delete me")
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' Saves the mode name, such as "Resume" or "Suspend", for the options dialog.
            lastPowerState = e.Mode.ToString
        End Sub

        Private Sub StatusRefreshWorker()
            While Not shuttingDown
                Thread.Sleep(1300)
                ' Checks the flag again after sleeping, so a thread woken after Exit does not read
                ' the file again.
                If shuttingDown Then Exit While

                Try
                    Dim t As String = File.ReadAllText(My.Application.Info.DirectoryPath & "\stats.dat", Encoding.Default)
                    Dim delimiters As Char() = {"|"c}
                    ' Splitting "a|b|c|d" gives four parts. With fewer parts, indexing throws, the
                    ' catch keeps the old text, and the next pass tries again.
                    Dim statParts As String() = t.Split(delimiters)
                    cm.MenuItems(0).Text = "P2140 Temperature: " & vbTab & statParts(0)
                    cm.MenuItems(1).Text = "Power Source: " & vbTab & statParts(1)
                    cm.MenuItems(3).Text = "Primary Rail: " & vbTab & statParts(2)
                    cm.MenuItems(4).Text = "Secondary Rail: " & vbTab & statParts(3)

                Catch ex As Exception

                End Try
            End While
        End Sub

        Private Sub PSUmoni_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim psuMonStartInfo As ProcessStartInfo = New ProcessStartInfo()
            psuMonStartInfo.FileName = psuMonFullName
            ' The "runas" verb asks Windows to start the program with administrator rights.
            psuMonStartInfo.Verb = "runas"
            ' For example, "C:\Program Files\Alroria\P2140.exe" becomes "C:\Program
            ' Files\Alroria", the folder that holds the program.
            psuMonStartInfo.WorkingDirectory = Path.GetDirectoryName(psuMonFullName)
            Process.Start(psuMonStartInfo)
        End Sub

        Private Sub Exit_Click(ByVal sender As Object, ByVal e As EventArgs)
            shuttingDown = True
            ni.Visible = False
            ' Without this, the static event would keep a reference to this context after the tray
            ' exits.
            RemoveHandler SystemEvents.PowerModeChanged, pwrChangedEventHandler
            Thread.Sleep(1100) ' shutting down the stats refresh thread too.
            Application.ExitThread()
        End Sub

        Private Sub ni_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ni.MouseDown
            ' Calls the icon's non-public ShowContextMenu, so a press of any mouse button opens
            ' the menu. If the method is not found, nothing happens.
            Dim mi As MethodInfo = ni.GetType().GetMethod("ShowContextMenu", BindingFlags.Instance Or BindingFlags.NonPublic)
            If mi IsNot Nothing Then mi.Invoke(ni, Nothing)
        End Sub
    End Class

End Module
