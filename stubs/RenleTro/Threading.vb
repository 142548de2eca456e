' Stand-in for RenleTro.Threading: a worker-thread base class and a bounded blocking queue.
Imports System.Threading

Namespace RenleTro.Threading

  ''' <summary>
  ''' Runs ThreadMain on its own background thread; Shutdown signals ShutdownEvent and waits for
  ''' ThreadMain to return.
  ''' </summary>
  Public MustInherit Class ThreadManager

    Private ReadOnly mShutdownEvent As New ManualResetEvent(False)
    Private mThread As Thread

    Public Overridable ReadOnly Property Name As String
      Get
        Return Me.GetType().Name
      End Get
    End Property

    Protected ReadOnly Property ShutdownEvent As ManualResetEvent
      Get
        Return mShutdownEvent
      End Get
    End Property

    Protected MustOverride Sub ThreadMain()

    Public Sub Start()
      If mThread IsNot Nothing AndAlso mThread.IsAlive Then Return
      mShutdownEvent.Reset()
      mThread = New Thread(AddressOf ThreadMain)
      mThread.Name = Name
      mThread.IsBackground = True
      mThread.Start()
    End Sub

    Public Sub Shutdown()
      mShutdownEvent.Set()
      If mThread IsNot Nothing Then mThread.Join()
    End Sub

  End Class

  ''' <summary>
  ''' A first-in first-out queue holding at most Capacity items. WaitDequeue is signalled while the
  ''' queue holds anything.
  ''' </summary>
  Public Class BlockingQueue(Of T)

    Private ReadOnly mItems As New Queue(Of T)
    Private ReadOnly mCapacity As Integer
    Private ReadOnly mHasItems As New ManualResetEvent(False)

    Public Sub New(ByVal Capacity As Integer)
      mCapacity = Capacity
    End Sub

    Public ReadOnly Property WaitDequeue As WaitHandle
      Get
        Return mHasItems
      End Get
    End Property

    Public ReadOnly Property Count As Integer
      Get
        SyncLock mItems
          Return mItems.Count
        End SyncLock
      End Get
    End Property

    Public ReadOnly Property IsEmpty As Boolean
      Get
        Return Count = 0
      End Get
    End Property

    Public ReadOnly Property IsFull As Boolean
      Get
        Return Count >= mCapacity
      End Get
    End Property

    Public Sub Enqueue(ByVal Item As T)
      SyncLock mItems
        If mItems.Count >= mCapacity Then Throw New InvalidOperationException("The queue is full.")
        mItems.Enqueue(Item)
        mHasItems.Set()
      End SyncLock
    End Sub

    Public Function Peek() As T
      SyncLock mItems
        Return mItems.Peek()
      End SyncLock
    End Function

    Public Function Dequeue() As T
      SyncLock mItems
        Dim item As T = mItems.Dequeue()
        If mItems.Count = 0 Then mHasItems.Reset()
        Return item
      End SyncLock
    End Function

  End Class

End Namespace
