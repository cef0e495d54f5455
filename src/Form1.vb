' Runs a one-click security scan of the local Windows machine from a dark-themed form and shows
' the findings in a results box. The click handler calls each check in order and advances the
' progress bar as each finishes. Every check returns text, and the handler appends that text to
' the box and to a report builder. Two checks parse the output of the netstat command, which is
' run three separate times per scan, so each check sees its own snapshot. When the scan finishes,
' the box's text is written to a timestamped file.
Imports System.Runtime.InteropServices

Public Class Form1

    <DllImport("uxtheme.dll", EntryPoint:="SetWindowTheme", CharSet:=CharSet.Unicode)>
    Private Shared Function SetWindowTheme(hWnd As IntPtr, appName As String, idList As String) As Integer
    End Function

    ' Loads when the form opens
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Colors and Style

        ' Form settings
        Me.BackColor = Color.Black
        Me.ForeColor = Color.White
        ' A fixed dialog border with no maximize box keeps the window at its designed size.
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Font = New Font("Segoe UI", 10, FontStyle.Regular)
        Me.Text = "SecurityScanner - @Taltalia"

        ' Button settings
        buttonScan.BackColor = Color.Black
        buttonScan.ForeColor = Color.Red
        buttonScan.FlatStyle = FlatStyle.Flat
        buttonScan.FlatAppearance.BorderColor = Color.Red
        buttonScan.FlatAppearance.MouseOverBackColor = Color.DarkRed
        buttonScan.FlatAppearance.MouseDownBackColor = Color.Maroon
        ' Results box
        textBoxResults.BackColor = Color.Black
        textBoxResults.ForeColor = Color.White
        ' A fixed-width font keeps the columns of the netstat output lined up.
        textBoxResults.Font = New Font("Consolas", 10, FontStyle.Regular)
        textBoxResults.ReadOnly = True
        textBoxResults.BorderStyle = BorderStyle.FixedSingle


        ' Progress Bar
        progressBarScan.Style = ProgressBarStyle.Continuous
        progressBarScan.ForeColor = Color.Red
        progressBarScan.BackColor = Color.Black
        ' Reading Handle creates the native progress bar window if it does not exist yet, so the
        ' theme call has a window to act on.
        SetWindowTheme(progressBarScan.Handle, "", "")

        '' Progress Bar Panel
        panelBarBG.BackColor = Color.Black
        ' Moves the panel to the back of the z-order so the progress bar and other controls are
        ' drawn on top of it.
        panelBarBG.SendToBack()

        ' Picture Box
        PictureBox1.BackColor = Color.Black
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox1.Image = My.Resources.bunny
    End Sub
    ' Gets the running processes
    Private Function GetProcessList() As String
        ' Writes one line per process in the order GetProcesses returns them, unsorted, for
        ' example "explorer  (PID: 4120)".
        Dim sb As New Text.StringBuilder()
        For Each proc As Process In Process.GetProcesses()
            sb.AppendLine($"{proc.ProcessName}  (PID: {proc.Id})")
        Next
        Return sb.ToString()
    End Function
    ' Gets the network connections and ports
    Private Function GetNetstat() As String
        ' The -ano switches list all connections and listening ports with numeric addresses and
        ' the owning PID in the last column.
        Dim startInfo As New ProcessStartInfo("netstat", "-ano")
        startInfo.RedirectStandardOutput = True
        startInfo.UseShellExecute = False
        startInfo.CreateNoWindow = True

        Using proc = Process.Start(startInfo)
            ' ReadToEnd blocks until netstat closes its output, so the whole table is read before
            ' the Process object is disposed.
            Return proc.StandardOutput.ReadToEnd()
        End Using
    End Function
    ' Checks for suspicious processes
    Private Function CheckSuspiciousProcesses() As String
        ' Known RAT/Malware process name patterns (ممكن تضيف عليها أكثر)
        Dim suspiciousNames() As String = {"darkcomet", "njrat", "xworm", "poisonivy", "keylogger", "nanocore", "meterpreter"}

        Dim sb As New Text.StringBuilder()

        For Each proc As Process In Process.GetProcesses()
            For Each sus As String In suspiciousNames
                ' The match is a case-insensitive substring test on the name without ".exe", so
                ' "NjRat_client" matches "njrat". A process that matches two patterns is reported
                ' twice.
                If proc.ProcessName.ToLower().Contains(sus.ToLower()) Then
                    sb.AppendLine($"⚠️ Suspicious Process Detected: {proc.ProcessName} (PID: {proc.Id})")
                End If
            Next
        Next

        ' An empty builder means no process matched any pattern, so a single all-clear line is
        ' returned instead.
        If sb.Length = 0 Then
            sb.AppendLine("✔️ No suspicious processes found.")
        End If

        Return sb.ToString()
    End Function
    Private Sub HighlightSuspiciousProcesses(text As String)
        ' Any line that contains the warning marker is appended in red and all others in white.
        ' The color is set before appending because appended text takes the current selection
        ' color. Input that ends in CrLf leaves an empty final element, which adds a blank line.
        Dim lines() As String = text.Split(New String() {vbCrLf}, StringSplitOptions.None)
        For Each line In lines
            If line.Contains("⚠️") Then
                textBoxResults.SelectionStart = textBoxResults.TextLength
                textBoxResults.SelectionLength = 0
                textBoxResults.SelectionColor = Color.Red
                textBoxResults.AppendText(line & vbCrLf)
                textBoxResults.SelectionColor = Color.White
            Else
                textBoxResults.AppendText(line & vbCrLf)
            End If
        Next
    End Sub
    ' Checks the startup folder for suspicious files
    Private Function CheckStartupFolder() As String
        Dim startupFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
        ' Only files at the top level of the current user's Startup folder are listed, as full
        ' paths. If the folder is missing this throws, and the click handler's catch reports the
        ' error.
        Dim files() As String = IO.Directory.GetFiles(startupFolder)

        If files.Length = 0 Then
            Return "✔️ No startup files found."
        Else
            ' Paths are joined without a trailing line break, so the click handler adds one when
            ' it appends them.
            Return String.Join(vbCrLf, files)
        End If
    End Function
    ' Checks for dangerous ports
    Private Function CheckDangerousPorts() As String
        ' Known dangerous ports often used by RATs/Backdoors
        Dim dangerousPorts() As Integer = {4444, 5555, 1337, 2222, 8080}

        Dim netstatOutput As String = ""

        ' Run netstat
        Dim startInfo As New ProcessStartInfo("netstat", "-ano")
        startInfo.RedirectStandardOutput = True
        startInfo.UseShellExecute = False
        startInfo.CreateNoWindow = True

        Using proc = Process.Start(startInfo)
            netstatOutput = proc.StandardOutput.ReadToEnd()
        End Using

        ' Check netstat output for suspicious ports
        Dim sb As New Text.StringBuilder()

        For Each port As Integer In dangerousPorts
            ' Look for ":PORT" followed by the column's white space, so 44445 is not 4444
            If Regex.IsMatch(netstatOutput, ":" & port & "\s") Then
                sb.AppendLine($"⚠️ Suspicious Port Active: {port}  (Possible RAT/Backdoor!)")
            End If
        Next

        If sb.Length = 0 Then
            sb.AppendLine("✔️ No dangerous ports detected.")
        End If

        Return sb.ToString()
    End Function
    ' Checks for altered hosts file entries
    Private Function CheckHostsFile() As String
        ' Builds the path under the system directory, for example System32\drivers\etc\hosts.
        Dim hostsPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "drivers\etc\hosts")

        If Not IO.File.Exists(hostsPath) Then
            Return "❌ Hosts file not found!"
        End If

        Dim lines() As String = IO.File.ReadAllLines(hostsPath)
        Dim sb As New Text.StringBuilder()

        For Each line As String In lines
            ' Trimming first means a line with leading spaces before "#" still counts as a
            ' comment.
            line = line.Trim()

            ' نتجاهل السطور الفاضية أو الكومنتات
            If line <> "" AndAlso Not line.StartsWith("#") Then
                ' Every active mapping is flagged, including loopback entries and lines that end
                ' in an inline comment.
                sb.AppendLine("⚠️ Hosts entry: " & line)
            End If
        Next

        If sb.Length = 0 Then
            sb.AppendLine("✔️ Hosts file looks clean.")
        End If

        Return sb.ToString()
    End Function
    ' Analyzes network connections to map IPs to processes
    Private Function AnalyzeConnections() As String
        Dim netstatOutput As String = ""

        ' Step 1: Run netstat -ano to include PID
        Dim startInfo As New ProcessStartInfo("netstat", "-ano")
        startInfo.RedirectStandardOutput = True
        startInfo.UseShellExecute = False
        startInfo.CreateNoWindow = True

        Using proc = Process.Start(startInfo)
            netstatOutput = proc.StandardOutput.ReadToEnd()
        End Using

        ' Step 2: Parse lines to extract Local IP, Remote IP, and PID
        Dim sb As New Text.StringBuilder()
        sb.AppendLine("========== Network + PID Analysis ==========")

        ' Netstat separates its lines with CrLf. Empty entries are dropped, so blank lines produce
        ' no connection block.
        Dim lines() As String = netstatOutput.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each line In lines
            ' Lines are picked by a substring test, so the netstat header lines are skipped
            ' because they contain neither protocol name.
            If line.Contains("TCP") Or line.Contains("UDP") Then
                Dim parts() As String = line.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)

                ' UDP lines have no state column, so they have only four parts
                If parts.Length >= 4 Then
                    Dim localAddress As String = parts(1)
                    Dim remoteAddress As String = parts(2)
                    Dim pid As String = parts(parts.Length - 1)

                    sb.AppendLine(vbCrLf & "📌 Connection:")
                    sb.AppendLine("Local : " & localAddress)
                    sb.AppendLine("Remote: " & remoteAddress)
                    sb.AppendLine("PID   : " & pid)

                    ' Step 3: Try to resolve PID to Process Name and EXE Path
                    Try
                        ' If CInt cannot parse the last column, or the process has already exited,
                        ' the exception falls to the outer catch and only the failure line is
                        ' written.
                        Dim proc As Process = Process.GetProcessById(CInt(pid))
                        sb.AppendLine("Program: " & proc.ProcessName)

                        ' Try to get the EXE path
                        Try
                            ' MainModule can throw for protected or system processes even when the
                            ' process itself was found, so it has its own catch and the program
                            ' name stays in the output.
                            sb.AppendLine("File Path: " & proc.MainModule.FileName)
                        Catch
                            sb.AppendLine("File Path: ❌ Access Denied (Run as Admin?)")
                        End Try

                    Catch
                        sb.AppendLine("Program: ❌ Unable to access process (Admin?)")
                    End Try

                    sb.AppendLine("-------------------------------------------")
                End If
            End If
        Next

        Return sb.ToString()
    End Function

    ' Button click event to start the scan
    Private Async Sub buttonScan_Click(sender As Object, e As EventArgs) Handles buttonScan.Click
        ' Resets the progress bar and the box so each click starts from an empty display.
        progressBarScan.Value = 0
        textBoxResults.Clear()

        Dim report As New Text.StringBuilder()

        Try
            ' Step 1: Header
            report.AppendLine("====== Security Scanner Report ======")
            report.AppendLine("Date: " & DateTime.Now.ToString())
            report.AppendLine("=====================================")
            progressBarScan.Value = 15

            ' Step 2: Running Processes
            report.AppendLine(vbCrLf & "[ Running Processes ]")
            ' Only the process list and the plain netstat run go through Task.Run. All other
            ' checks run on the UI thread, so the form does not respond while they execute.
            Dim processList As String = Await Task.Run(Function() GetProcessList())
            report.AppendLine(processList)
            progressBarScan.Value = 30

            ' Step 3: Suspicious Processes
            report.AppendLine(vbCrLf & "[ Suspicious Process Scan ]")
            Dim suspiciousCheck As String = CheckSuspiciousProcesses()
            report.AppendLine(suspiciousCheck)
            ' Suspicious-process lines reach the box through the highlighter so that warnings show
            ' in red. The later sections are appended as plain text.
            HighlightSuspiciousProcesses(suspiciousCheck)
            progressBarScan.Value = 45

            ' Step 4: Dangerous Ports
            report.AppendLine(vbCrLf & "[ Dangerous Ports Scan ]")
            Dim portsCheck As String = CheckDangerousPorts()
            report.AppendLine(portsCheck)
            textBoxResults.AppendText(portsCheck & vbCrLf)
            progressBarScan.Value = 60

            ' Step 5: Startup Files
            report.AppendLine(vbCrLf & "[ Startup Programs ]")
            Dim startupCheck As String = CheckStartupFolder()
            report.AppendLine(startupCheck)
            textBoxResults.AppendText(startupCheck & vbCrLf)
            progressBarScan.Value = 75

            ' Step 6: Hosts File
            report.AppendLine(vbCrLf & "[ Hosts File Check ]")
            Dim hostsCheck As String = CheckHostsFile()
            report.AppendLine(hostsCheck)
            textBoxResults.AppendText(hostsCheck & vbCrLf)
            progressBarScan.Value = 90

            ' Step 7: Network Connections (Regular)
            report.AppendLine(vbCrLf & "[ Network Connections ]")
            ' The progress bar stays at 90 while both netstat-based sections run, and then jumps
            ' to 100.
            Dim netstatOutput As String = Await Task.Run(Function() GetNetstat())
            report.AppendLine(netstatOutput)
            textBoxResults.AppendText(netstatOutput & vbCrLf)

            ' Step 8: Deep Connection Analysis
            report.AppendLine(vbCrLf & "[ Detailed IP / PID / Program Mapping ]")
            Dim analysisResult As String = AnalyzeConnections()
            report.AppendLine(analysisResult)
            textBoxResults.AppendText(analysisResult & vbCrLf)

            progressBarScan.Value = 100

            ' Step 9: Save report to a file
            Dim filename As String = "SecurityReport_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".txt"
            ' The box holds only the sections appended to it, from the suspicious-process scan
            ' onward. The header and the full process list appear only in the report builder.
            IO.File.WriteAllText(filename, textBoxResults.Text) ' نكتب اللي ظاهر بالـ ResultsBox فقط

            MessageBox.Show("Scan Complete!" & vbCrLf & "Report saved as: " & filename, "SecurityScanner")

        Catch ex As Exception
            ' An exception from any step ends the scan early. The progress bar keeps its last
            ' value, and no file is written.
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub


    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
