Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Public Class SyncServer
  'Event raised when this server receives a database sync request
  Public Event DatabaseSyncRequest As DatabaseSyncRequestEventHandler

  'The port on which the server will listen for connection
  Private m_intSyncPort As Integer
  Public Property SyncPort() As Integer
    Get
      Return m_intSyncPort
    End Get
    Set(ByVal value As Integer)
      If m_tlListener IsNot Nothing Then Throw New InvalidOperationException("Cannot change sync port while sync server is running.")
      m_intSyncPort = value
    End Set
  End Property

  'The IP on which this server will listen for connections
  Private m_ipListenAddress As IPAddress = IPAddress.Any
  Public Property ListenAddress() As IPAddress
    Get
      Return m_ipListenAddress
    End Get
    Set(ByVal value As IPAddress)
      If m_tlListener IsNot Nothing Then Throw New InvalidOperationException("Cannot change sync IP while sync server is running.")
      m_ipListenAddress = value
    End Set
  End Property

  'The password that this server requires
  Private m_strSyncPassword As String
  Public Property SyncPassword() As String
    Get
      Return m_strSyncPassword
    End Get
    Set(ByVal value As String)
      If m_tlListener IsNot Nothing Then Throw New InvalidOperationException("Cannot change sync password while sync server is running.")
      m_strSyncPassword = value
    End Set
  End Property

  'The TCPListener that periodically polls for connections
  Private m_tlListener As TcpListener

  'List of connections
  Private m_lstConnections As New List(Of Connection)

  'Encoding used for strings. UTF8 without byte-order mark.
  Private m_eEncoding As Encoding = New UTF8Encoding(False)

  Public Sub StartServer()
    'Stop the listener if it's already running
    If m_tlListener IsNot Nothing Then
      m_tlListener.Stop()
      m_tlListener = Nothing
    End If

    'Create the listener and start it
    m_tlListener = New TcpListener(m_ipListenAddress, m_intSyncPort)
    m_tlListener.Start()
    m_tlListener.BeginAcceptTcpClient(AddressOf ConnectionCallback, Nothing)
  End Sub

  Public Sub StopServer()
    If m_tlListener IsNot Nothing Then
      m_tlListener.Stop()
      m_tlListener = Nothing
    End If

    'Close the connections that are still open
    SyncLock m_lstConnections
      For Each cConnection As Connection In m_lstConnections.ToArray()
        cConnection.Dispose()
      Next
    End SyncLock
  End Sub

  Private Sub ConnectionCallback(ByVal ar As IAsyncResult)
    Dim cClient As TcpClient = Nothing
    Try
      'Get the listener
      If m_tlListener IsNot Nothing Then
        'Accept the connection
        cClient = m_tlListener.EndAcceptTcpClient(ar)

        'Create a new connection object
        Dim cConnection As New Connection(Me, cClient, m_eEncoding.GetBytes(m_strSyncPassword))
      End If
    Catch
      'The connection could not be set up - close the accepted client
      If cClient IsNot Nothing Then cClient.Close()
    Finally
      Try
        'Queue up another accept
        If m_tlListener IsNot Nothing Then m_tlListener.BeginAcceptTcpClient(AddressOf ConnectionCallback, Nothing)
      Catch
      End Try
    End Try
  End Sub

  Private Sub RegisterConnection(ByVal cConnection As Connection)
    SyncLock m_lstConnections
      If Not m_lstConnections.Contains(cConnection) Then m_lstConnections.Add(cConnection)
    End SyncLock
  End Sub

  Private Sub UnregisterConnection(ByVal cConnection As Connection)
    SyncLock m_lstConnections
      If m_lstConnections.Contains(cConnection) Then m_lstConnections.Remove(cConnection)
    End SyncLock
  End Sub

  Private Function PerformDatabaseSync(ByVal abytDatabase() As Byte) As Byte()
    'Create the event arguments
    Dim deaArgs As New DatabaseSyncRequestEventArgs(abytDatabase)

    'Raise the event
    RaiseEvent DatabaseSyncRequest(Me, deaArgs)

    'Return the (possibly updated) database
    Return deaArgs.Database
  End Function

  Public Class DatabaseSyncRequestEventArgs
    Inherits EventArgs

    Public Property Database() As Byte()

    Public Sub New(ByVal abytDatabase() As Byte)
      'Set the database
      Database = abytDatabase
    End Sub
  End Class
  Public Delegate Sub DatabaseSyncRequestEventHandler(ByVal sender As Object, ByVal e As DatabaseSyncRequestEventArgs)

  Private Class Connection
    Implements IDisposable

    Private Const RECEIVE_BUFFER_SIZE As Integer = 1024
    Private Const NONCE_LENGTH As Integer = 16

    Private m_ssServer As SyncServer
    Private m_tcClient As TcpClient
    Private m_nsStream As NetworkStream
    Private m_abytReceiveBuffer(RECEIVE_BUFFER_SIZE - 1) As Byte
    Private m_bbBuffer As New ByteBuffer

    Private m_abytSyncPassword() As Byte

    'Vars used for auth handshake
    Private m_abytClientNonce() As Byte
    Private m_abytServerNonce() As Byte
    Private m_asAuthStage As AuthStage = AuthStage.WaitingForNonce

    Private m_blnDisposed As Boolean

    'Vars used for command processing
    Private m_cCommand As Command
    Private m_csCommandStage As CommandStage = CommandStage.WaitingForCommand
    Private m_intCommandParamsSize As Integer

    Private Enum Command As Byte
      Ping = 0
      SyncDatabase = 1
    End Enum

    Private Enum CommandStage
      WaitingForCommand
      WaitingForParamsSize
      WaitingForParameters
    End Enum

    Private Enum AuthStage
      WaitingForNonce
      WaitingForAuth
      Authenticated
      AuthFailed
    End Enum

    Private Enum AckNak As Byte
      Nak = 0
      Ack = 1
    End Enum

    Public Sub New(ByVal ssServer As SyncServer, ByVal tcClient As TcpClient, ByVal abytSyncPassword() As Byte)
      m_ssServer = ssServer
      m_tcClient = tcClient
      m_abytSyncPassword = abytSyncPassword

      'Get the stream
      m_nsStream = m_tcClient.GetStream()

      'Start the async read
      m_nsStream.BeginRead(m_abytReceiveBuffer, 0, m_abytReceiveBuffer.Length, AddressOf OnReceive, Nothing)

      'Register the connection
      m_ssServer.RegisterConnection(Me)
    End Sub

    Private Sub OnReceive(ByVal ar As IAsyncResult)
      Try
        If m_nsStream IsNot Nothing Then
          'Get the number of bytes received by this read
          Dim intReceived As Integer = m_nsStream.EndRead(ar)

          If intReceived = 0 Then
            'The client closed the connection
            Dispose()
            Return
          End If

          'Write read bytes to our buffer
          m_bbBuffer.Write(m_abytReceiveBuffer, intReceived)

          If (m_asAuthStage <> AuthStage.Authenticated) AndAlso (m_asAuthStage <> AuthStage.AuthFailed) Then
            'Process authentication
            Do Until (m_asAuthStage = AuthStage.Authenticated) OrElse (m_asAuthStage = AuthStage.AuthFailed)
              If Not ProcessAuth() Then Exit Do
            Loop
          End If
          If m_asAuthStage = AuthStage.Authenticated Then
            'Process data
            Do While ProcessCommand()
            Loop
          End If
        End If
      Catch
        'Dispose of this connection
        Dispose()
      Finally
        Try
          'Initiate another asynchronous read
          If m_nsStream IsNot Nothing Then m_nsStream.BeginRead(m_abytReceiveBuffer, 0, m_abytReceiveBuffer.Length, AddressOf OnReceive, Nothing)
        Catch
        End Try
      End Try
    End Sub

    Private Sub Send(ByVal abytData() As Byte)
      m_nsStream.Write(abytData, 0, abytData.Length)
    End Sub

    Private Function ProcessAuth() As Boolean
      While (m_bbBuffer.Length <> 0) AndAlso (m_asAuthStage <> AuthStage.Authenticated)
        Select Case m_asAuthStage
          Case AuthStage.WaitingForNonce
            'Check for 16 bytes of data - the client nonce
            If m_bbBuffer.Length >= NONCE_LENGTH Then
              'Read in the client nonce
              m_abytClientNonce = m_bbBuffer.Read(NONCE_LENGTH)

              'Generate a server nonce
              m_abytServerNonce = GenerateNonce(NONCE_LENGTH)

              'Send the client our nonce
              Send(m_abytServerNonce)

              'Next, we need to wait for the client to send us an authenticator
              m_asAuthStage = AuthStage.WaitingForAuth

              'Process recursively untill we have enough bytes in the buffer
              Return True
            Else
              Return False
            End If

          Case AuthStage.WaitingForAuth
            'Check for 20 bytes of data - the authenticator
            If m_bbBuffer.Length >= 20 Then
              'Read in the authenticator
              Dim abytAuth() As Byte = m_bbBuffer.Read(20)

              'Check the authenticator
              If Auth(m_abytServerNonce, m_abytClientNonce, m_abytSyncPassword, abytAuth) Then
                'Successful auth - send an ack
                Send(New Byte() {AckNak.Ack})

                'Authenticated
                m_asAuthStage = AuthStage.Authenticated
              Else
                'Failed auth - send a nak and close the connection
                Send(New Byte() {AckNak.Nak})

                'Auth failed
                m_asAuthStage = AuthStage.AuthFailed

                'Nothing more to do - destroy this connection
                Dispose()
              End If

              'Don't process recursively because ProcessCommand will be called
              Return False
            Else
              Return False
            End If
          Case Else
            Return False
        End Select
      End While

      'The buffer holds no more data
      Return False
    End Function

    Private Function ProcessCommand() As Boolean
      Dim abytBytes() As Byte

      While m_bbBuffer.Length <> 0
        Select Case m_csCommandStage
          Case CommandStage.WaitingForCommand
            'Process the command
            If m_bbBuffer.Length >= 1 Then
              'Read the command
              abytBytes = m_bbBuffer.Read(1)

              'Store the command
              m_cCommand = CType(abytBytes(0), Command)

              'Next, wait for the params size
              m_csCommandStage = CommandStage.WaitingForParamsSize

              'Process recursively
              Return True
            Else
              Return False
            End If

          Case CommandStage.WaitingForParamsSize
            'Get the params size
            If m_bbBuffer.Length >= 4 Then
              'Read the params size
              m_intCommandParamsSize = BitConverter.ToInt32(m_bbBuffer.Read(4), 0)

              If m_intCommandParamsSize > 0 Then
                'Next, wait for the params
                m_csCommandStage = CommandStage.WaitingForParameters

                'Process recursively
                Return True
              Else
                'Execute command and send result
                Try
                  Dim abytResult() As Byte = ExecuteCommand(m_cCommand, Nothing)

                  'Send success
                  Send(New Byte() {AckNak.Ack})

                  'Send the result
                  If abytResult IsNot Nothing Then
                    Send(BitConverter.GetBytes(abytResult.Length))
                    Send(abytResult)
                  Else
                    'No byte array - send a size of 0
                    Send(New Byte(3) {})
                  End If
                Catch
                  'Send error
                  Send(New Byte() {AckNak.Nak})
                End Try

                'The command has been processed, wait for the next command
                m_csCommandStage = CommandStage.WaitingForCommand

                'Process recursively
                Return True
              End If
            Else
              Return False
            End If

          Case CommandStage.WaitingForParameters
            'Get the params
            If m_bbBuffer.Length >= m_intCommandParamsSize Then
              'Read the params
              Try
                Dim abytResult() As Byte = ExecuteCommand(m_cCommand, m_bbBuffer.Read(m_intCommandParamsSize))

                'Send success
                Send(New Byte() {AckNak.Ack})

                'Send the result
                If abytResult IsNot Nothing Then
                  Send(BitConverter.GetBytes(abytResult.Length))
                  Send(abytResult)
                Else
                  'No byte array - send a size of 0
                  Send(New Byte(3) {})
                End If
              Catch
                'Send error
                Send(New Byte() {AckNak.Nak})
              End Try

              'Move back to waiting for the start of a command
              m_csCommandStage = CommandStage.WaitingForCommand

              'Process recursively
              Return True
            Else
              Return False
            End If
        End Select
      End While

      'The buffer holds no more data
      Return False
    End Function

    Private Function ExecuteCommand(ByVal cCommand As Command, ByVal abytParams() As Byte) As Byte()
      Select Case cCommand
        Case Command.Ping
          'Do nothing
          Return Nothing

        Case Command.SyncDatabase
          'Read the database from the parameters
          Return ExecuteSyncDatabase(abytParams)

        Case Else
          'Do nothing
          Return Nothing
      End Select
    End Function

    Private Function ExecuteSyncDatabase(ByVal abytParams() As Byte) As Byte()
      Using msParams As New MemoryStream(abytParams)
        Using brParams As New BinaryReader(msParams)
          Using msResult As New MemoryStream
            Using bwResult As New BinaryWriter(msResult)
              'Read in the database
              Dim intLength As Integer = brParams.ReadInt32()
              Dim abytDatabase() As Byte = brParams.ReadBytes(intLength)

              'Read in the MD5 signature
              Dim abytSignature() As Byte = brParams.ReadBytes(NONCE_LENGTH)

              If Not ValidateMD5(abytDatabase, abytSignature) Then Throw New Exception

              'Sync the database
              abytDatabase = m_ssServer.PerformDatabaseSync(abytDatabase)

              'Write the database to the return buffer
              bwResult.Write(abytDatabase.Length)
              bwResult.Write(abytDatabase)
              bwResult.Write(CreateMD5(abytDatabase))
            End Using

            'Return the bytes
            Return msResult.ToArray
          End Using
        End Using
      End Using
    End Function

    'Generates a cryptograhic nonce using a random number generator
    Private Shared Function GenerateNonce(ByVal intLength As Integer) As Byte()
      'Create the byte array
      Dim abytResult(intLength - 1) As Byte

      'Create the number generator and generate the bytes
      Using brgGen As RandomNumberGenerator = RandomNumberGenerator.Create()
        brgGen.GetBytes(abytResult)
      End Using

      'Return the result
      Return abytResult
    End Function


    'Authenticates an authenticator generated for the server nonce, the client nonce, and the sync password
    Private Shared Function Auth(ByVal abytServerNonce() As Byte, ByVal abytClientNonce() As Byte, ByVal abytKey() As Byte, ByVal abytAuth() As Byte) As Boolean
      'Merge the server nonce, client nonce, and password into one buffer
      Dim abytBuffer(abytServerNonce.Length + abytClientNonce.Length + abytKey.Length - 1) As Byte
      Array.Copy(abytServerNonce, 0, abytBuffer, 0, abytServerNonce.Length)
      Array.Copy(abytClientNonce, 0, abytBuffer, abytServerNonce.Length, abytClientNonce.Length)
      Array.Copy(abytKey, 0, abytBuffer, abytServerNonce.Length + abytClientNonce.Length, abytKey.Length)

      Dim abytExpectAuth() As Byte

      'Authenticate it with SHA-1
      Using shaGen As New SHA1Managed
        abytExpectAuth = shaGen.ComputeHash(abytBuffer)
      End Using

      'Make sure that they are equal
      Dim blnIsEqual As Boolean = (abytAuth.Length = abytExpectAuth.Length)
      For intOn As Integer = 0 To Math.Min(abytAuth.Length, abytExpectAuth.Length) - 1
        blnIsEqual = blnIsEqual And (abytAuth(intOn) = abytExpectAuth(intOn))
      Next

      'Return the result
      Return blnIsEqual
    End Function

    Private Shared Function CreateMD5(ByVal abytPlaintext() As Byte)
      Using md5Gen As MD5 = MD5.Create()
        Return md5Gen.ComputeHash(abytPlaintext)
      End Using
    End Function

    Private Shared Function ValidateMD5(ByVal abytPlaintext() As Byte, ByVal abytHash() As Byte)
      'Create the MD5 hash
      Dim abytExpectedHash() As Byte = CreateMD5(abytPlaintext)

      If abytHash.Length = abytExpectedHash.Length Then
        For intOn As Integer = 0 To abytHash.Length - 1
          If abytHash(intOn) <> abytExpectedHash(intOn) Then Return False
        Next
        Return True
      End If

      'Fail
      Return False
    End Function

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      If Not m_blnDisposed Then
        If disposing Then
          'Remove our reference to this connection from the server object
          m_ssServer.UnregisterConnection(Me)

          'Dispose of managed resources
          If m_nsStream IsNot Nothing Then
            m_nsStream.Dispose()
            m_nsStream = Nothing
          End If
          If m_tcClient IsNot Nothing Then
            m_tcClient.Close()
            m_tcClient.Dispose()
            m_tcClient = Nothing
          End If
        End If

        'Mark this instance as disposed
        m_blnDisposed = True
      End If
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
      'Dispose of unmanaged and managed resources
      Dispose(True)

      'Suppress finalization
      GC.SuppressFinalize(Me)
    End Sub
  End Class

  Private Class ByteBuffer
    'Grow size of the buffer
    Private Const GROW_SIZE As Integer = 1024

    Private m_abytBuffer(GROW_SIZE - 1) As Byte
    Private m_intLength As Integer

    Public ReadOnly Property Length() As Integer
      Get
        SyncLock Me
          Return m_intLength
        End SyncLock
      End Get
    End Property

    Public Function Read(ByVal intLength As Integer) As Byte()
      'Create the result array
      Dim abytResult(intLength - 1) As Byte

      'Resize the buffer
      SyncLock Me
        Array.Copy(m_abytBuffer, abytResult, intLength)
        Array.Copy(m_abytBuffer, intLength, m_abytBuffer, 0, m_intLength - intLength)
        m_intLength -= intLength

        'Resize the byte array
        ResizeBuffer()
      End SyncLock

      'Return the result
      Return abytResult
    End Function

    Public Sub Write(ByVal abytData() As Byte, ByVal intLength As Integer)
      SyncLock Me
        'Set the write offset
        Dim intWriteOffset As Integer = m_intLength

        'Add the bytes
        m_intLength += intLength

        'Resize the byte array
        ResizeBuffer()

        'Copy in the results
        Array.Copy(abytData, 0, m_abytBuffer, intWriteOffset, intLength)
      End SyncLock
    End Sub

    Private Sub ResizeBuffer()
      'Calculate the new length needed
      Dim intNewLength As Integer = Int((m_intLength + GROW_SIZE - 1) / GROW_SIZE) * GROW_SIZE

      'Resize the buffer
      If m_abytBuffer.Length <> intNewLength Then ReDim Preserve m_abytBuffer(intNewLength - 1)
    End Sub
  End Class
End Class
