Imports System.Threading

''' <summary>
''' Runs the desktop program's forms on the test's thread, as modMain does: the settings are saved to
''' the settings file, loaded into modMain.Settings, and the forms pumped with DoEvents.
''' </summary>
Friend Module Ui

    Private ReadOnly s_bcWork As New Concurrent.BlockingCollection(Of Action)()
    Private s_tFormsThread As Thread

    ''' <summary>
    ''' Runs aAction on the one thread that every test's forms live on: Mono posts the callbacks of every
    ''' WindowsFormsSynchronizationContext to the thread that made the first one.
    ''' </summary>
    Public Sub OnFormsThread(aAction As Action)
        SyncLock s_bcWork
            If s_tFormsThread Is Nothing Then
                s_tFormsThread = New Thread(Sub()
                                                For Each aWork As Action In s_bcWork.GetConsumingEnumerable()
                                                    aWork()
                                                Next
                                            End Sub) With {.IsBackground = True}
                s_tFormsThread.Start()
            End If
        End SyncLock

        Dim exFailure As Exception = Nothing
        Using mreDone As New ManualResetEventSlim()
            s_bcWork.Add(Sub()
                             Try
                                 aAction()
                             Catch ex As Exception
                                 exFailure = ex
                             End Try
                             mreDone.Set()
                         End Sub)
            mreDone.Wait()
        End Using
        If exFailure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(exFailure).Throw()
    End Sub

    Public Sub LoadSettings(ssSettings As SettingsStore)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ssSettings.SaveSettings()
        modMain.Settings = SettingsStore.LoadSettings()
    End Sub

    Public Function ShowButton() As frmButton
        Dim fButton As New frmButton()
        fButton.Show()
        Pump(300)
        Return fButton
    End Function

    Public Sub Pump(intMilliseconds As Integer)
        WaitFor(Function() False, intMilliseconds)
    End Sub

    ''' <summary>
    ''' Pumps the forms until fCondition holds; False when it did not within intMilliseconds.
    ''' </summary>
    Public Function WaitFor(fCondition As Func(Of Boolean), Optional intMilliseconds As Integer = 10000) As Boolean
        Dim swWait As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If fCondition() Then Return True
            Thread.Sleep(10)
        Loop While swWait.ElapsedMilliseconds < intMilliseconds
        Return False
    End Function

    ''' <summary>
    ''' Real X input through xdotool, e.g. "mousemove 10 10 click 1", pumping the forms meanwhile.
    ''' </summary>
    Public Sub XDoTool(strArgs As String)
        Using pTool As Process = Process.Start(New ProcessStartInfo("xdotool", strArgs) With {.UseShellExecute = False})
            WaitFor(Function() pTool.HasExited)
        End Using
        Pump(200)
    End Sub

    ''' <summary>
    ''' Runs aAction on the first open form whose type is named strTypeName once it shows, from inside a
    ''' modal loop.
    ''' </summary>
    Public Sub WhenShown(strTypeName As String, aAction As Action(Of Form))
        Dim timWatch As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timWatch.Tick,
            Sub()
                Dim fForm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = strTypeName)
                If fForm Is Nothing OrElse Not fForm.Visible Then Return
                timWatch.Dispose()
                aAction(fForm)
            End Sub
        timWatch.Start()
    End Sub

    ''' <summary>
    ''' Runs a QueueApi call away from the forms' synchronization context and waits for it.
    ''' </summary>
    Public Function Run(Of T)(fCall As Func(Of Task(Of T))) As T
        Return Task.Run(fCall).Result
    End Function
End Module

''' <summary>
''' A test of the desktop program's forms: the settings files are moved aside, and the forms closed after.
''' </summary>
Public MustInherit Class FormsTest
    Implements IDisposable

    Private ReadOnly m_sfFiles As New SettingsFiles()

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        OnFormsThread(Sub()
            For Each fForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                fForm.Dispose()
            Next
            Pump(100)
        End Sub)
        m_sfFiles.Dispose()
    End Sub
End Class

''' <summary>
''' A test of the forms against the queue service stand-in, started for each test.
''' </summary>
Public MustInherit Class QueueFormsTest
    Inherits FormsTest

    Friend ReadOnly m_qspServer As New QueueServerProcess()

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        m_qspServer.Dispose()
    End Sub
End Class
