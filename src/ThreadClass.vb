Imports System.Threading

''' <summary>
''' One worker of Form2: Go runs Owner's work for strData on a thread of its own.
''' strData marked with a leading "###" (ExecThread2) goes to MainThreadFileCheck, any other to MainThread1.
''' </summary>
Public Class ThreadClass

    Public Delegate Sub WorkerStart(ByVal workerObject As ThreadClass, ByVal workerThread As Thread)
    Public Delegate Sub WorkerEnd(ByVal workerObject As ThreadClass, ByVal workerThread As Thread)

    Public Id As Integer
    ' 操作が行われるインターバル (秒)。呼び出し元が設定する値のみ保持
    Public SleepPeriod As Integer
    Public Owner As Form2
    Public strData As String
    Public OnWorkerStart As WorkerStart
    Public OnWorkerEnd As WorkerEnd

    Public Sub Go()
        Dim workerThread As New Thread(AddressOf DoWork)
        workerThread.Start()
    End Sub

    Private Sub DoWork()
        OnWorkerStart(Me, Thread.CurrentThread)
        If strData.StartsWith("###") Then
            Owner.MainThreadFileCheck(strData.Substring(3))
        Else
            Owner.MainThread1(strData)
        End If
        OnWorkerEnd(Me, Thread.CurrentThread)
    End Sub

End Class
