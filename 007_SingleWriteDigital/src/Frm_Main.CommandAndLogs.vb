Imports System.Globalization
Imports System.IO
Imports System.Text

Partial Public Class Frm_Main

    ''' <summary>
    ''' One flag per UUT. Close ends the connection to every UUT, Flush flushes the log data.
    ''' </summary>
    Public Class UUTFlagList
        Inherits List(Of String)

        Private ReadOnly owner As Frm_Main

        Public Sub New(ByVal owner As Frm_Main)
            Me.owner = owner
        End Sub

        Public Sub Close()
            owner.AlteraPC100_Func.Close()
        End Sub

        Public Sub Flush()
            If owner.mainLogFile IsNot Nothing Then owner.mainLogFile.Flush()
            If owner.subLogFile IsNot Nothing Then owner.subLogFile.Flush()
        End Sub
    End Class

    Private ReadOnly LogFileHandleFlagList As New UUTFlagList(Me)
    Private AlteraPC100_Func As AlteraPC100_Oper
    Private WorkDir As String
    ' The configure file, in the program's folder
    Private ReadOnly ThisAppInitPath As String = Path.Combine(My.Application.Info.DirectoryPath, "AlteraPC100.ini")
    ' Number of UUTs the custom command goes to; 0 means all
    Private CustomCmdUUTNum As Integer = 0
    ' The UUT numbers the custom command goes to, one slot per UUT
    Private ReadOnly CustomCmdUUT(65535 - 1) As Integer
    Private CustomCmdStr As String
    Private mainLogFile As StreamWriter
    Private subLogFile As StreamWriter

    Private ReadOnly Property Time_Stamp() As String
        Get
            Return Now.ToString("[yyyy-MM-dd HH:mm:ss.fff]")
        End Get
    End Property

    ''' <summary>
    ''' A line to the main log on screen and to the main log file in the working directory.
    ''' </summary>
    Private Sub MainLog(ByVal text As String)
        RTB_Main_Log.AppendText(text & Environment.NewLine)
        If mainLogFile Is Nothing Then mainLogFile = New StreamWriter(Path.Combine(WorkDir, "MainLog.txt"), True)
        mainLogFile.WriteLine(text)
    End Sub

    Private Sub SubLog(ByVal text As String)
        SubLogFileWrite(text)
    End Sub

    ''' <summary>
    ''' A line to the sub log file in the working directory.
    ''' </summary>
    Private Sub SubLogFileWrite(ByVal text As String)
        If subLogFile Is Nothing Then subLogFile = New StreamWriter(Path.Combine(WorkDir, "SubLog.txt"), True)
        subLogFile.WriteLine(text)
    End Sub

    Private Sub CloseAllLogFiles()
        If mainLogFile IsNot Nothing Then mainLogFile.Close()
        If subLogFile IsNot Nothing Then subLogFile.Close()
        mainLogFile = Nothing
        subLogFile = Nothing
    End Sub

    ''' <summary>
    ''' Ends the Excel processes that are still running.
    ''' </summary>
    Private Sub Kill_Excel()
        For Each excel As Process In Process.GetProcessesByName("EXCEL")
            excel.Kill()
        Next
    End Sub

    ''' <summary>
    ''' Writes the number in CustomCmdStr (decimal, or hex with &amp;H or 0x) to the port of every UUT
    ''' the custom command goes to, and logs each write.
    ''' </summary>
    Private Sub UUT_Digital_Signal_Generate()
        Dim text As String = CustomCmdStr.Trim()
        ' The command is taken, so the box is ready for the next one.
        TB_Command.Clear()
        Dim value As Integer
        Dim isNumber As Boolean
        If text.StartsWith("&H", StringComparison.OrdinalIgnoreCase) OrElse text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
            isNumber = Integer.TryParse(text.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, value)
        Else
            isNumber = Integer.TryParse(text, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, value)
        End If
        If Not isNumber Then
            Dim errorLine As String = Time_Stamp + " Error: """ + CustomCmdStr + """ is not a number, nothing is written"
            MainLog(errorLine)
            SubLog(errorLine)
            Return
        End If

        For Each uut As Integer In CustomCmdUUT
            If AlteraPC100_Func.UUTPorts.ContainsKey(uut) Then
                Dim port() As Integer = AlteraPC100_Func.UUTPorts(uut)
                Dim meError As Integer = AlteraPC100_Func.WriteUUT(uut, value)
                Dim line As String = Time_Stamp + String.Format(" UUT {0}: Device {1}, Subdevice {2}, Value {3} (&H{3:X})", uut, port(0), port(1), value)
                If meError <> 0 Then
                    Dim message As New StringBuilder(256)
                    meIDS.meErrorGetMessage(meError, message, message.Capacity)
                    line += " - Error: " + message.ToString()
                End If
                MainLog(line)
                SubLog(line)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Run by the background worker. The window is laid out by the designer, so nothing is left to
    ''' load here.
    ''' </summary>
    Private Sub MainGraphicInterfaceLoading()
    End Sub

End Class
