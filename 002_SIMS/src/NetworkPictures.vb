' Runs a background thread that listens for TCP connections on port 51041 on every interface and
' passes each accepted client, labelled with a running count, to a ClientHandler.
' StartReceivingPhotos starts the thread only when none is alive. AbortReceivingPhotos stops the
' shared listener, which interrupts the blocking accept, and then aborts the thread.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module NetworkPictures
    Dim th As Thread
    Dim ServerSocket As TcpListener
    Dim listenInterface As IPAddress = IPAddress.Any
    Dim listenPort As Integer = 51041
	
	
	Public Sub StartReceivingPhotos()
		If Not th Is Nothing Then
			If th.IsAlive Then Exit Sub
		End If
		' A new thread is made for each start, because a finished Thread object cannot be started
		' again.
		th = New Thread(AddressOf AcceptFiles)
		th.IsBackground = True
		th.Start()
	End Sub
	Public Sub AbortReceivingPhotos()
		Try
			' Stopping the listener ends the wait for the next phone.
			ServerSocket.Stop()
			th.Abort()
		Catch ex As Exception
			
		End Try
	End Sub
	Public Sub AcceptFiles()
		ServerSocket = New TcpListener(listenInterface, listenPort)
		Try
			ServerSocket.Start()
			Dim counter = 0
			Do While Not _exit
				counter = counter + 1
				' Blocks here until a phone connects or the listener is stopped.
				Dim clientSocket As TcpClient = ServerSocket.AcceptTcpClient()
				Dim csEx = New ClientHandler()
				csEx.startClient(clientSocket, Convert.ToString(counter))
			Loop
		Catch ex As SocketException When ex.SocketErrorCode <> SocketError.Interrupted
			' Interrupted is AbortReceivingPhotos stopping the listener.
			MessageBox.Show(ex.Message, "Error Receiving Photos")
		Catch ex As Exception
	
		Finally
			ServerSocket.Stop()
		End Try
	End Sub
	
End Module
