Imports System.ComponentModel
Imports System.IO
Imports System.Threading

Public Class Frm_Main
    ''' <summary>
    ''' WithEvents makes the Handles clauses attach whenever a new BackgroundWorker is assigned
    ''' here.
    ''' </summary>
    Public WithEvents BkWorker As BackgroundWorker

#Region "System Functions Operations"
    ''' <summary>
    ''' Form Load Function
    ''' </summary>
    Private Sub Form1_FormLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '||-1- Initialize LogFileHandleFlagList
        For Counter As UInt16 = 0 To 65535 - 1
            ' This adds one empty entry per slot, 65535 in all, indexed 0 to 65534.
            LogFileHandleFlagList.Add("")
        Next

        '||-2- Initialize Background Worker Object
        BkWorker = New BackgroundWorker
        BkWorker.WorkerSupportsCancellation = True
        BkWorker.WorkerReportsProgress = True

        '||-3- Initialize AlteraPC100_Func
        AlteraPC100_Func = New AlteraPC100_Oper
        ' This calls through AlteraPC100_Func, so it must stay after the object is created.
        Initialize_System_Fun()
        AlteraPC100_Func.CheckIfConfigureFileExist()

        '||-4- Get Working Directory where Current Programe is Running
        WorkDir = My.Computer.FileSystem.CurrentDirectory
        MainLog("Working Directory: " + WorkDir + "in Form_Load")

        '||-5- Update Computer Name and IP Address
        TB_Computer_Name.Text = My.Computer.Name
        TB_Computer_IP.Text = Array.Find(Net.Dns.GetHostAddresses(My.Computer.Name), Function(address) address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork).ToString
    End Sub

    ''' <summary>
    ''' Excute when closing the Form
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        '||-1- Close Connection
        LogFileHandleFlagList.Close()
        MainLog(Time_Stamp + " Close Connection to All Configure UUT")
        SubLog(Time_Stamp + " Close Connection to All Configure UUT")

        '||-2- Flush The Log Data
        LogFileHandleFlagList.Flush()
        ' The end line is written after the flush and before CloseAllLogFiles, so it still reaches
        ' an open sub log.
        SubLogFileWrite(Time_Stamp + " End of UUT Digital Signal Generating at " + Now.ToString)

        '||-3- Close All Opened Log File
        CloseAllLogFiles()

        '||-4- Close All Opened Excel File
        Thread.Sleep(100)
        Kill_Excel()

        '||-5- Ending Programe
        End
    End Sub

    ''' <summary>
    ''' Only Enter sends the command; every other key returns without doing anything.
    ''' </summary>
    Private Sub Tb_Command_KeyDown(sender As Object, e As KeyEventArgs) Handles TB_Command.KeyDown
        '||-1- Check if Key Enter is Pressed
        If e.KeyCode = Keys.Enter Then
            '||-1.1- Get the Custom Command Related UUT numbers
            UpdateCustomCmdUUTNum()

            '||-1.2- Get The Custom Command From TextBox
            CustomCmdStr = TB_Command.Text

            '||-1.3 Call Function UUT_Digital_Signal_Generate
            UUT_Digital_Signal_Generate()
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Get the Custom Command Related UUT numbers
    ''' </summary>
    Private Sub UpdateCustomCmdUUTNum()
        '||-1- Check if the CustomCmdUUTNum is 0, Set Sending Command to All the UUTs
        If CustomCmdUUTNum = 0 Then
            For Counter As Integer = 0 To 65535 - 1
                ' A zero count means every UUT, so slot i holds UUT i+1: slot 0 holds 1 and slot
                ' 65534 holds 65535.
                CustomCmdUUT(Counter) = Counter + 1
            Next

            ' A nonzero count leaves CustomCmdUUT as it is.
            Return
        End If

    End Sub

    ''' <summary>
    ''' Call Function for Initialization
    ''' </summary>
    Private Sub Initialize_System_Fun()
        '||-1- Initialize UUT Different System TCP-IP/UDP Port
        AlteraPC100_Func.Alter_PC100_Initializer(ThisAppInitPath)
    End Sub

#End Region

#Region "Multiple Threads Operations"
    ''' <summary>
    ''' Do the Background Work for Frm_New
    ''' </summary>
    Private Sub BkWorker_FormLoad_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        '||-1- Execuing the Main Program
        MainGraphicInterfaceLoading()

        '||-2- Run Background Program Code
        BkWorker_RunWorkerCompleted()
    End Sub

    Private Sub BkWorker_RunWorkerCompleted() Handles BkWorker.RunWorkerCompleted
    End Sub

#End Region

End Class
