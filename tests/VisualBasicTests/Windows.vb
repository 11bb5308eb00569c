Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens windows as the programs do and works their controls.
''' </summary>
Public Module Windows
    ''' <summary>
    ''' Handles the window messages for the given time, so that events and timers run.
    ''' </summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        Dim until As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While DateTime.Now < until
    End Sub

    Public Function Open(Of T As Form)(ByVal window As T) As T
        window.Show()
        Pump(300)
        Return window
    End Function

    Public Function Find(Of T As Control)(ByVal window As Form, ByVal name As String) As T
        Return CType(window.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Click(ByVal window As Form, ByVal name As String)
        Find(Of Button)(window, name).PerformClick()
        Pump(50)
    End Sub

    ''' <summary>
    ''' Runs the action and closes each dialog it opens; returns the dialogs' titles.
    ''' </summary>
    Public Function CloseDialogs(ByVal window As Form, ByVal action As Action) As List(Of String)
        Dim titles As New List(Of String)
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If dialog IsNot window AndAlso dialog.Visible Then
                                            titles.Add(dialog.Text)
                                            dialog.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        action()
        closer.Stop()
        Return titles
    End Function
End Module
