' Stand-in for Chilkat's FTP component (Chilkat.Ftp2): the members the program calls, doing the
' FTP work through System.Net.FtpWebRequest. UnlockComponent is the component's licence check and
' always refuses, since this stand-in carries no licence.

Namespace Chilkat

    Public Class Ftp2
        Private strLastError As String = ""
        Private bConectado As Boolean = False
        ' Directories entered since Connect, relative to the login directory.
        Private lstDir As New List(Of String)

        Public Property Hostname As String = ""
        Public Property Username As String = ""
        Public Property Password As String = ""

        Public ReadOnly Property LastErrorText As String
            Get
                Return strLastError
            End Get
        End Property

        Public Function UnlockComponent(ByVal unlockCode As String) As Boolean
            strLastError = "El componente FTP no tiene licencia: no se puede desbloquear."
            Return False
        End Function

        ''' <summary>
        ''' Chilkat's Connect opens a control connection and keeps it until Disconnect. This stub
        ''' only checks that the login directory can be listed and then sets a flag. Every later
        ''' call opens and logs in on a fresh connection of its own, as KeepAlive is off in Ejecuta.
        ''' </summary>
        Public Function Connect() As Boolean
            bConectado = False
            lstDir.Clear()
            If Hostname.Length = 0 Then
                strLastError = "No se indicó el servidor FTP."
                Return False
            End If
            If Ejecuta(RutaUri(""), WebRequestMethods.Ftp.ListDirectory, Nothing) Is Nothing Then Return False
            bConectado = True
            Return True
        End Function

        Public Sub Disconnect()
            bConectado = False
            lstDir.Clear()
        End Sub

        Public Function ChangeRemoteDir(ByVal dirName As String) As Boolean
            If Not Conectado() Then Return False
            If Ejecuta(RutaUri(dirName) & "/", WebRequestMethods.Ftp.ListDirectory, Nothing) Is Nothing Then Return False
            lstDir.Add(dirName)
            Return True
        End Function

        Public Function CreateRemoteDir(ByVal dirName As String) As Boolean
            If Not Conectado() Then Return False
            Return Ejecuta(RutaUri(dirName), WebRequestMethods.Ftp.MakeDirectory, Nothing) IsNot Nothing
        End Function

        ''' <summary>
        ''' Chilkat asks the server for its working directory. This stub rebuilds the path from the
        ''' names passed to ChangeRemoteDir, so the login directory reads "/" whatever its real
        ''' path, and it answers even when not connected.
        ''' </summary>
        Public Function GetCurrentRemoteDir() As String
            Return "/" & String.Join("/", lstDir)
        End Function

        Public Function PutFile(ByVal localFilename As String, ByVal remoteFilename As String) As Boolean
            If Not Conectado() Then Return False
            Dim bDatos As Byte()
            Try
                bDatos = File.ReadAllBytes(localFilename)
            Catch ex As Exception
                strLastError = ex.Message
                Return False
            End Try
            Return Ejecuta(RutaUri(remoteFilename), WebRequestMethods.Ftp.UploadFile, bDatos) IsNot Nothing
        End Function

        Public Function GetFile(ByVal remoteFilename As String, ByVal localFilename As String) As Boolean
            Dim bDatos As Byte() = Descarga(remoteFilename)
            If bDatos Is Nothing Then Return False
            Try
                File.WriteAllBytes(localFilename, bDatos)
            Catch ex As Exception
                strLastError = ex.Message
                Return False
            End Try
            Return True
        End Function

        Public Function GetRemoteFileBinaryData(ByVal remoteFilename As String) As Byte()
            Dim bDatos As Byte() = Descarga(remoteFilename)
            If bDatos Is Nothing Then Return New Byte() {}
            Return bDatos
        End Function

        Public Function DeleteRemoteFile(ByVal remoteFilename As String) As Boolean
            If Not Conectado() Then Return False
            Return Ejecuta(RutaUri(remoteFilename), WebRequestMethods.Ftp.DeleteFile, Nothing) IsNot Nothing
        End Function

        Private Function Descarga(ByVal remoteFilename As String) As Byte()
            If Not Conectado() Then Return Nothing
            Return Ejecuta(RutaUri(remoteFilename), WebRequestMethods.Ftp.DownloadFile, Nothing)
        End Function

        Private Function Conectado() As Boolean
            If Not bConectado Then strLastError = "No hay conexión con el servidor FTP."
            Return bConectado
        End Function

        Private Function RutaUri(ByVal nombre As String) As String
            Dim partes As New List(Of String)
            For Each s As String In lstDir
                partes.Add(Uri.EscapeDataString(s))
            Next
            If nombre.Length > 0 Then partes.Add(Uri.EscapeDataString(nombre))
            Return "ftp://" & Hostname & "/" & String.Join("/", partes)
        End Function

        ' Runs one FTP request; gives the bytes the server sent back, or Nothing with LastErrorText
        ' set when the request fails.
        Private Function Ejecuta(ByVal ruta As String, ByVal metodo As String, ByVal bEnvio As Byte()) As Byte()
            Try
                Dim req As FtpWebRequest = CType(WebRequest.Create(ruta), FtpWebRequest)
                req.Method = metodo
                req.Credentials = New NetworkCredential(Username, Password)
                req.UseBinary = True
                req.UsePassive = True
                req.KeepAlive = False
                If bEnvio IsNot Nothing Then
                    req.ContentLength = bEnvio.Length
                    Using s As Stream = req.GetRequestStream()
                        s.Write(bEnvio, 0, bEnvio.Length)
                    End Using
                End If
                Using resp As FtpWebResponse = CType(req.GetResponse(), FtpWebResponse)
                    Using s As Stream = resp.GetResponseStream(), ms As New MemoryStream
                        s.CopyTo(ms)
                        strLastError = ""
                        Return ms.ToArray()
                    End Using
                End Using
            Catch ex As Exception
                strLastError = ex.Message
                Return Nothing
            End Try
        End Function
    End Class

End Namespace
