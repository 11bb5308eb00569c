Imports System.IO

''' <summary>
''' Runs 007's window as a process of its own, since closing it ends the process: a command is sent,
''' then the window is closed. Arguments: the working directory and the command.
''' </summary>
Public Module Program
    Public Sub Main(ByVal args() As String)
        Directory.SetCurrentDirectory(args(0))
        Dim window As Single_Write_Digital.Frm_Main = Open(New Single_Write_Digital.Frm_Main())
        SendCommand(window, args(1))
        window.Close()
    End Sub

    ''' <summary>
    ''' Types the command into the command box and presses Enter.
    ''' </summary>
    Public Sub SendCommand(ByVal window As Form, ByVal command As String)
        Dim box As TextBox = Find(Of TextBox)(window, "TB_Command")
        box.Text = command
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
        Pump(50)
    End Sub
End Module
