' Tests FileConnection's file transfer by running two connections against each other over
' in-memory byte queues. ByteQueue is a thread-safe FIFO with a timed wait, and PipeConnection
' uses one queue as its input and the other as its output, so bytes written on one side arrive as
' input on the other. The upload test runs Download on a second thread while Upload runs on the
' test thread. The failure test loads the receiver's replies into the sender's input before
' uploading.
Imports System.Collections.Generic
Imports System.IO
Imports System.Threading
Imports Solrimex.Communications
Imports Xunit

Public Class FileTransferTests

  ''' <summary>Bytes travelling one way between two connections.</summary>
  Private Class ByteQueue
    Private ReadOnly q As New Queue(Of Byte)

    Public Sub Put(b As Byte)
      SyncLock q
        q.Enqueue(b)
        ' Wakes every thread waiting in WaitFor so each one checks its own count again.
        Monitor.PulseAll(q)
      End SyncLock
    End Sub

    ''' <summary>
    ''' Monitor.Wait can return on any pulse before enough bytes have arrived, so the time left is
    ''' worked out again on each pass. With a 2000 ms timeout and a pulse after 500 ms, the next
    ''' wait is about 1500 ms. Returns False once the deadline passes.
    ''' </summary>
    Public Function WaitFor(count As Integer, timeout As Integer) As Boolean
      Dim limit As DateTime = DateTime.Now.AddMilliseconds(timeout)
      SyncLock q
        While q.Count < count
          Dim left As Integer = CInt((limit - DateTime.Now).TotalMilliseconds)
          If left <= 0 Then Return False
          Monitor.Wait(q, left)
        End While
        Return True
      End SyncLock
    End Function

    ''' <summary>
    ''' Returns -1 on an empty queue, the usual end-of-data value of a single-byte read; peekOnly
    ''' leaves the byte in the queue.
    ''' </summary>
    Public Function Take(peekOnly As Boolean) As Integer
      SyncLock q
        If q.Count = 0 Then Return -1
        Return If(peekOnly, q.Peek(), q.Dequeue())
      End SyncLock
    End Function

    Public ReadOnly Property Count As Integer
      Get
        SyncLock q
          Return q.Count
        End SyncLock
      End Get
    End Property

    Public Sub Clear()
      SyncLock q
        q.Clear()
      End SyncLock
    End Sub
  End Class

  ''' <summary>A FileConnection over two in-memory queues (one each way).</summary>
  Private Class PipeConnection
    Inherits FileConnection

    Private ReadOnly inbox As ByteQueue
    Private ReadOnly outbox As ByteQueue
    Private opened As Boolean

    Public Sub New(inbox As ByteQueue, outbox As ByteQueue)
      Me.inbox = inbox
      Me.outbox = outbox
    End Sub

    ''' <summary>
    ''' The keyed overloads ignore the key and use the plain members.
    ''' </summary>
    Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer, key As ConnectionKey) As Integer
      Return Read(buffer, offset, count)
    End Function
    Public Overrides Function Read(key As ConnectionKey) As Integer
      Return Read()
    End Function
    Public Overrides Function Write(buffer() As Byte, offset As Integer, count As Integer, key As ConnectionKey) As Integer
      Return Write(buffer, offset, count)
    End Function
    Public Overrides Sub Write(b As Byte, key As ConnectionKey)
      Write(b)
    End Sub
    Public Overrides ReadOnly Property Handle As IntPtr
      Get
        Return IntPtr.Zero
      End Get
    End Property
    Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
      ' Waits up to 2 s for the whole count, then takes whatever has arrived, so a short read can
      ' return fewer bytes than asked for, down to 0.
      inbox.WaitFor(count, 2000)
      Dim n As Integer = 0
      While n < count
        Dim b As Integer = inbox.Take(False)
        If b = -1 Then Exit While
        buffer(offset + n) = CByte(b)
        n += 1
      End While
      Return n
    End Function
    Public Overrides Function Write(buffer() As Byte, offset As Integer, count As Integer) As Integer
      For i As Integer = offset To offset + count - 1
        outbox.Put(buffer(i))
      Next
      Return count
    End Function
    Public Overrides Function Peek() As Integer
      Return inbox.Take(True)
    End Function
    Public Overrides Function Peek(key As ConnectionKey) As Integer
      Return Peek()
    End Function
    Public Overrides ReadOnly Property Available As Integer
      Get
        Return inbox.Count
      End Get
    End Property
    Protected Overrides Function WaitForInput(count As Integer) As Boolean
      Return inbox.WaitFor(count, 2000)
    End Function
    Protected Overrides Function WaitForInput(count As Integer, WaitConst As Integer, WaitMult As Integer) As Boolean
      ' The timeout grows with the number of bytes awaited: WaitConst 100 and WaitMult 10 for 5
      ' bytes give 150 ms.
      Return inbox.WaitFor(count, WaitConst + WaitMult * count)
    End Function
    Public Overrides Property ReadTimeOut As Integer
    Public Overrides Property WriteTimeOut As Integer
    Public Overrides Sub Open()
      opened = True
    End Sub
    Public Overrides Sub Close()
      opened = False
    End Sub
    Public Overrides ReadOnly Property IsOpen As Boolean
      Get
        Return opened
      End Get
    End Property
    Public Overrides Function Read() As Integer
      ' Returns -1 when no byte arrives within 2 s.
      If Not inbox.WaitFor(1, 2000) Then Return -1
      Return inbox.Take(False)
    End Function
    Public Overrides Sub Write(b As Byte)
      outbox.Put(b)
    End Sub
    Public Overrides Sub Flush(discard As Boolean)
      ' Writes already sit in the outbox, so a flush only matters when unread input is to be
      ' discarded.
      If discard Then inbox.Clear()
    End Sub
    Protected Overrides Function EmptyReceiveQueue(timeout As Integer, key As ConnectionKey) As Boolean
      ' Clearing the queue always succeeds, so this always reports True.
      inbox.Clear()
      Return True
    End Function
  End Class

  <Fact>
  Public Sub UploadedFileArrivesWholeWithItsCrcChecked()
    Dim toReceiver As New ByteQueue(), toSender As New ByteQueue()
    ' The queues are crossed: the sender's outbox is the receiver's inbox and the other way round.
    Dim sender As New PipeConnection(toSender, toReceiver)
    Dim receiver As New PipeConnection(toReceiver, toSender)
    sender.Open()
    receiver.Open()

    Dim data(1499) As Byte
    For i As Integer = 0 To data.Length - 1
      ' Values step by 7 and repeat every 256 bytes: byte 40 holds 280 mod 256 = 24.
      data(i) = CByte((i * 7) Mod 256)
    Next
    Dim received As New MemoryStream()
    Dim receivedState As TransferState = TransferState.TransferNotRunning
    ' Download and Upload each wait on the other, so the receiver must run on its own thread.
    Dim receiverThread As New Thread(Sub() receivedState = receiver.Download(received))
    receiverThread.Start()

    Dim sentState As TransferState = sender.Upload(New MemoryStream(data), "ventas.dat")
    ' Join is bounded at 30 s; receivedState is read only after it.
    receiverThread.Join(30000)

    Assert.Equal(TransferState.TransferOK, sentState)
    Assert.Equal(TransferState.TransferOK, receivedState)
    ' The receiver learns the file name from the transfer itself.
    Assert.Equal("ventas.dat", receiver.FileTransferStatus.LocalFilename)
    Assert.Equal(data, received.ToArray())
  End Sub

  <Fact>
  Public Sub UploadFailsWhenTheReceiverAnswersEveryBlockWithNoise()
    Dim toReceiver As New ByteQueue(), toSender As New ByteQueue()
    Dim sender As New PipeConnection(toSender, toReceiver)
    sender.Open()
    ' The receiver asks for the file with 'C' before each part, but answers each block with a byte that is
    ' neither ACK, NAK nor CAN; after the data it acknowledges the EOT.
    For Each parte As String In {"C", "XXXXXXXXXX", "C", "XXXXXXXXXX"}
      For Each c As Char In parte
        toSender.Put(CByte(AscW(c)))
      Next
    Next
    ' 6 is ASCII ACK, the byte that acknowledges the end of transmission.
    toSender.Put(6)

    Assert.Equal(TransferState.TransferFailure, sender.Upload(New MemoryStream(New Byte() {1, 2, 3}), "ventas.dat"))
  End Sub
End Class
