Imports System.Net
Imports System.IO
Imports System.Data.SqlClient

''' <summary>
''' Form that compares the version recorded in the registry with the versions table, downloads the
''' newest version's files on the bgwDescarga worker when a newer one exists, and enables biIniciar
''' once the installation is current. strVersion is shared by both threads: it holds the installed
''' version until DoWork replaces it with the newest one, and RunWorkerCompleted saves it only when
''' the worker reports success.
''' </summary>
Public Class frmLauncher

    ''' <summary>
    ''' Database host, taken from the TELROVIK_SERVIDOR environment variable when it is set and
    ''' otherwise from the fixed default.
    ''' </summary>
    Private strServidor As String = If(Environment.GetEnvironmentVariable("TELROVIK_SERVIDOR"), "dbserver.example")
    ''' <summary>
    ''' Installed version read at load; DoWork overwrites it with the highest released version.
    ''' </summary>
    Private strVersion As String = ""
    ''' <summary>
    ''' Description of the newest version, filled by DoWork and shown only after a successful
    ''' update.
    ''' </summary>
    Private strInfoVersion As String = ""

    ''' <summary>
    ''' Used with Me.Invoke, so the worker thread runs DownloadComplete and ChangeTexts on the UI
    ''' thread and waits for them to finish.
    ''' </summary>
    Public Delegate Sub DownloadCompleteSafe(ByVal cancelled As Boolean)

    Public Delegate Sub ChangeTextsSafe(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)

    ''' <summary>
    ''' Called with True when a download fails or is cancelled and with False after each finished
    ''' file; the flag only selects an early return, so neither call changes the form.
    ''' </summary>
    Public Sub DownloadComplete(ByVal cancelled As Boolean)

        If cancelled Then Return

    End Sub

    ''' <summary>
    ''' Only percent is used, and it must stay within the progress bar's range; the caller keeps it
    ''' at 0..100 when the server reports the true size.
    ''' </summary>
    Public Sub ChangeTexts(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)

        pbaDescarga.Value = percent

    End Sub

    ''' <summary>
    ''' Invoked once per file row before its download starts, so the bar restarts at zero for each
    ''' file.
    ''' </summary>
    Private Sub MostrarArchivoDescarga(ByVal strNombre As String)

        pbaDescarga.Value = 0
        lblArchivoDescarga.Text = strNombre

    End Sub

    ''' <summary>
    ''' Returns an open connection that the caller must close, or Nothing after showing a message.
    ''' Len is converted to Boolean, so only an empty server name takes the Else branch. Only
    ''' SqlException is caught, so other errors from Open reach the caller.
    ''' </summary>
    Public Function DbConn() As SqlConnection

        Dim Conex As SqlConnection

        If Len(strServidor) Then

            Conex = New SqlConnection("data source=" & strServidor & ";initial catalog=corponline;password=YOUR_PASSWORD;persist security info=True;user id=YOUR_USER;packet size=4096")
            Try
                Conex.Open()
            Catch ex As System.Data.SqlClient.SqlException
                MessageBox.Show("No se puede conectar a la base de datos debido a la siguiente causa: " & ex.Message, "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Conex = Nothing
            End Try

            Return Conex

        Else
            MessageBox.Show("Imposible conectarse a la base de datos", "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Maps a relative path from the files table to a full path under the install folder, and
    ''' throws IOException if normalisation leaves that folder. For example "..\Other\x.dll"
    ''' resolves into the company folder's Other subfolder and is rejected. strBase keeps its
    ''' trailing backslash, so a sibling folder such as "TELROVIK2\" fails the prefix test.
    ''' </summary>
    Private Function RutaInstalacion(ByVal strRelativa As String) As String

        Dim strBase As String = Path.GetFullPath(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\VELVERO Technology Company\TELROVIK\")
        Dim strRuta As String = Path.GetFullPath(strBase & strRelativa)

        If Not strRuta.StartsWith(strBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Ruta de descarga no válida: " & strRelativa)
        End If

        Return strRuta

    End Function

    ''' <summary>
    ''' Disables Start, shows the installed version and last-update date from the registry, then
    ''' runs the version check synchronously before the form appears.
    ''' </summary>
    Private Sub frmLauncher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Turns off the runtime check that raises an exception when a control is touched from a
        ' thread other than the one that created it.
        Control.CheckForIllegalCrossThreadCalls = False

        biIniciar.Enabled = False

        ' GetSetting returns an empty string when the key is missing, so on first run strVersion
        ' is empty.
        lblVersion.Text = GetSetting("TELROVIK", "TELROVIK", "Version")
        strVersion = lblVersion.Text
        lblUltimaAct.Text = GetSetting("TELROVIK", "TELROVIK", "FechaUA")

        InformacionVersion()

    End Sub

    ''' <summary>
    ''' Shows the description of the installed version, then either enables Start or launches the
    ''' background download. If DbConn returns Nothing, nothing changes and Start stays disabled
    ''' from Load.
    ''' </summary>
    Private Sub InformacionVersion()

        Dim Conx As SqlConnection = DbConn()

        If Conx IsNot Nothing Then

            Dim Cmd As New SqlCommand
            Dim bActualizar As Boolean
            Dim strQuery As String

            Cmd.Connection = Conx

            strQuery = ""
            bActualizar = False

            ' @version is added once and stays on Cmd, so the second query reuses the installed
            ' version.
            strQuery = "SELECT prodver_informacion FROM producto_version WHERE producto_id = 3 AND prodver_version = @version"
            Cmd.CommandText = strQuery
            Cmd.Parameters.AddWithValue("@version", strVersion)
            Try
                c1eInfoVersion.Text = Cmd.ExecuteScalar

                ' Grouping by version and keeping only groups above the installed one gives one
                ' row per newer version. ExecuteScalar reads the count from the first such row, or
                ' returns Nothing when there is none. Example: with versions 4, 5 and 6 and
                ' version 5 installed, only group 6 remains (count 1), so an update starts. With 6
                ' installed, no row comes back.
                strQuery = "SELECT COUNT(*) FROM producto_version "
                strQuery = strQuery & "WHERE "
                strQuery = strQuery & "producto_id = 3 "
                strQuery = strQuery & "GROUP BY "
                strQuery = strQuery & "prodver_version "
                strQuery = strQuery & "HAVING "
                strQuery = strQuery & "MAX(prodver_version) > @version"

                Cmd.CommandText = strQuery
                ' Nothing converts to 0 when assigned to an Integer, so "no newer version" arrives
                ' as 0 and goes to the inner Else.
                Dim intUltVersion As Integer = Cmd.ExecuteScalar

                If IsDBNull(intUltVersion) Then
                    bActualizar = False
                    lblLeyenda.Text = "La aplicación está actualizada"
                    lblLeyenda.Visible = True
                    biIniciar.Enabled = True
                    pbaDescarga.Visible = False
                    lblTitArchivoDescarga.Visible = False
                    lblArchivoDescarga.Visible = False
                Else
                    ' Any positive count means a newer version exists. The progress controls
                    ' appear, and Start stays disabled until the worker finishes.
                    If intUltVersion > 0 Then
                        bActualizar = True
                        pbaDescarga.Visible = True
                        lblLeyenda.Visible = False
                        biIniciar.Enabled = False
                        lblTitArchivoDescarga.Visible = True
                        lblArchivoDescarga.Visible = True
                    Else
                        bActualizar = False
                        lblLeyenda.Text = "La aplicación está actualizada"
                        lblLeyenda.Visible = True
                        biIniciar.Enabled = True
                        pbaDescarga.Visible = False
                        lblTitArchivoDescarga.Visible = False
                        lblArchivoDescarga.Visible = False
                    End If
                End If

            Catch ex As Exception
                ' A query error leaves bActualizar False and Start disabled, so the user can only
                ' close the launcher.
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Closed before the worker starts, because the worker opens its own connection through
            ' DbConn.
            Conx.Close()

            If bActualizar Then
                bgwDescarga.RunWorkerAsync()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It reads the highest version, its description and its file rows,
    ''' then streams each file's URL into the install folder. e.Result becomes True only when every
    ''' row finishes, and a version with no file rows also counts as success. A failed request, a
    ''' cancellation or an exception returns without setting it.
    ''' </summary>
    Private Sub bgwDescarga_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwDescarga.DoWork

        Dim Conx As SqlConnection = Nothing
        Dim Rs As SqlDataReader = Nothing
        Dim Response As System.Net.HttpWebResponse = Nothing
        Dim LocalStream As FileStream = Nothing

        Try

            Conx = DbConn()

            If Conx IsNot Nothing Then

                Dim Cmd As New SqlCommand
                Dim strQuery As String

                Cmd.Connection = Conx

                strQuery = ""

                'Obtener maxima versión liberada

                strQuery = "SELECT MAX(prodver_version) FROM producto_version "
                strQuery = strQuery & "WHERE "
                strQuery = strQuery & "producto_id = 3"

                Cmd.CommandText = strQuery

                ' Replaces the installed version so RunWorkerCompleted can save it; the registry
                ' keeps the old value if the update fails.
                strVersion = Cmd.ExecuteScalar

                'Obtener info de la versión
                strQuery = "SELECT prodver_informacion FROM producto_version "
                strQuery = strQuery & "WHERE "
                strQuery = strQuery & "producto_id = 3 AND "
                strQuery = strQuery & "prodver_version = @version"

                Cmd.CommandText = strQuery
                ' This parameter stays on Cmd for the file query below, so both queries use the
                ' newest version.
                Cmd.Parameters.AddWithValue("@version", strVersion)

                strInfoVersion = Cmd.ExecuteScalar

                strQuery = "SELECT * FROM producto_version_archivo WHERE producto_id = 3 AND prodver_version = @version"
                Cmd.CommandText = strQuery

                Rs = Cmd.ExecuteReader

                While Rs.Read

                    Me.Invoke(New Action(Of String)(AddressOf MostrarArchivoDescarga), Rs("prodverarch_nombre_descarga").ToString())

                    Dim strDirDescarga As String = RutaInstalacion(Rs("prodverarch_directorio_descarga").ToString())
                    ' The directory column is joined directly to the file name, so it must end in
                    ' a backslash: "bin\" and "a.dll" give bin\a.dll, while "bin" would give
                    ' bina.dll. An IOException from RutaInstalacion ends the whole loop in the
                    ' outer Catch.
                    Dim strArchivoDescarga As String = RutaInstalacion(Rs("prodverarch_directorio_descarga").ToString() & Rs("prodverarch_nombre_descarga").ToString())

                    Dim Request As System.Net.HttpWebRequest

                    'Obtengo las propiedades del archivo remoto ( La URL del archivo a descargar, tamaño,
                    'tipo de dato, fecha de creación del archivo, etc. )
                    Try
                        ' The request created for the stored URL must be an HttpWebRequest for
                        ' this assignment to succeed. Any other scheme, a missing file or a server
                        ' error lands in the Catch, which abandons the remaining files.
                        Request = WebRequest.Create(Rs("prodverarch_ruta_ftp"))
                        Response = Request.GetResponse
                    Catch ex As Exception

                        MessageBox.Show("An error occurred while downloading file. Possible causes:" & ControlChars.NewLine & _
                                        "1) File doesn't exist" & ControlChars.NewLine & "2) Remote server error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), True)

                        Return
                    End Try

                    ' ContentLength is -1 when the server sends no length, and the percent
                    ' calculation below then stays at 0.
                    Dim remoteFileLength As Long = Response.ContentLength

                    Dim delChangeTexts As New ChangeTextsSafe(AddressOf ChangeTexts)
                    Me.Invoke(delChangeTexts, remoteFileLength, 0, 0, 0)

                    If Not System.IO.Directory.Exists(strDirDescarga) Then

                        System.IO.Directory.CreateDirectory(strDirDescarga)

                    End If

                    'Accedemos al archivo local donde se guarda el archivo remoto
                    LocalStream = New FileStream(strArchivoDescarga, FileMode.Create)

                    ' A file longer than Integer.MaxValue bytes raises OverflowException here,
                    ' which the outer Catch handles.
                    Dim bytesSoFar As Integer = 0

                    ' The stopwatch runs from the top of each pass until after the write, so it
                    ' adds up the time of five blocks before speed is computed; speed stays -1
                    ' until then.
                    Dim ts As New Stopwatch
                    Dim speed As Double = -1

                    Dim counter As Integer = 0

                    'bytesSoFar ( donde se van sumando los bytes leídos ) empieza en 0, el contador
                    'también, remoteFileLength es el tamaño del archivo a descargar, y leemos la
                    'información en bloques de 4096 bytes.

                    While True

                        'Si la descarga ha sido abortada
                        If bgwDescarga.CancellationPending Then
                            Exit While
                        End If

                        ' Measure speed
                        ts.Start()

                        Dim data(4095) As Byte
                        'dataRead recibe la cantidad de bytes leídos del bloque, con un
                        'buffer de 4096 bytes [ 4 KB ]

                        Dim dataRead As Integer = Response.GetResponseStream.Read(data, 0, 4096)

                        'Como ya leímos el bloque, aumentamos bytesSoFar con dataRead.

                        bytesSoFar += dataRead
                        'percent sirve para mover la ProgressBar pbaDescarga.

                        Dim percent As Short = 0
                        ' Example: 503,808 of 1,000,000 bytes gives 50.38, which is stored in the
                        ' Short as 50.
                        If remoteFileLength > 0 Then percent = CDbl(bytesSoFar) * 100 / remoteFileLength

                        ' Reported before the end-of-stream test, so the final empty read still
                        ' pushes the last percentage: 100 when the length was exact.
                        Me.Invoke(delChangeTexts, remoteFileLength, bytesSoFar, percent, speed)

                        If dataRead = 0 Then
                            Exit While
                        End If

                        'Guardamos los datos leídos del bloque.
                        LocalStream.Write(data, 0, dataRead)

                        ts.Stop()
                        counter += 1

                        If counter >= 5 Then

                            ' Assumes five full 4096-byte blocks, so 20,480 bytes in 250 ms gives
                            ' 81,920 bytes per second. A zero elapsed time gives Infinity rather
                            ' than an exception, because the division is in Double.
                            speed = (4096 * 5) / (ts.ElapsedMilliseconds / 1000)
                            ts.Reset()
                            counter = 0

                        End If

                    End While

                    'Cerramos las conexiones
                    Response.GetResponseStream.Close()
                    ' An exception raised before this point leaves the partial file on disk; only
                    ' cancellation deletes it.
                    LocalStream.Close()

                    ' On a cancel request, the partly written file is deleted and DoWork returns
                    ' without e.Result, skipping any later files.
                    If bgwDescarga.CancellationPending Then

                        File.Delete(strArchivoDescarga)

                        Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), True)

                        Return
                    End If

                    Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), False)

                End While

                e.Result = True

            End If

        Catch ex As Exception
            ' The exception is swallowed here, so e.Error stays Nothing and failure shows only as
            ' the missing e.Result.
            MessageBox.Show(ex.Message)
        Finally
            ' These variables are reassigned for each row, so this closes only the last file's
            ' objects.
            If LocalStream IsNot Nothing Then LocalStream.Close()
            If Response IsNot Nothing Then Response.Close()
            If Rs IsNot Nothing Then Rs.Close()
            If Conx IsNot Nothing Then Conx.Close()
        End Try

    End Sub

    Private Sub bgwDescarga_RunWorkerCompleted(ByVal sender As Object, _
                                                         ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwDescarga.RunWorkerCompleted

        Try

            ' OrElse order matters: e.Result throws when the worker failed or was cancelled, so it
            ' is read only after both checks pass. True.Equals rejects the Nothing left by every
            ' early return in DoWork. On failure, Start stays disabled.
            If e.Error IsNot Nothing OrElse e.Cancelled OrElse Not True.Equals(e.Result) Then
                lblLeyenda.Text = "No se pudo completar la actualización"
                lblLeyenda.Visible = True
                Return
            End If

            ' Saves the newest version and the update time, then reads both back so the labels
            ' show what the registry holds.
            SaveSetting("TELROVIK", "TELROVIK", "Version", strVersion)
            SaveSetting("TELROVIK", "TELROVIK", "FechaUA", Format(Now, "dd/MM/yyyy HH:mm"))

            lblVersion.Text = GetSetting("TELROVIK", "TELROVIK", "Version")
            lblUltimaAct.Text = GetSetting("TELROVIK", "TELROVIK", "FechaUA")
            c1eInfoVersion.Text = strInfoVersion

            lblLeyenda.Text = "La aplicación está actualizada"
            lblLeyenda.Visible = True
            biIniciar.Enabled = True
            pbaDescarga.Visible = False
            lblTitArchivoDescarga.Visible = False
            lblArchivoDescarga.Visible = False

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Starts TELROVIK.exe from the 32-bit Program Files folder and falls back to Program Files.
    ''' The launcher exits whether or not either start succeeded.
    ''' </summary>
    Private Sub biIniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biIniciar.Click

        Try
            System.Diagnostics.Process.Start(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\VELVERO Technology Company\TELROVIK\TELROVIK.exe")
        Catch ex As Exception
            Try
                System.Diagnostics.Process.Start(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\VELVERO Technology Company\TELROVIK\TELROVIK.exe")
            Catch ex2 As Exception
                MessageBox.Show("El sistema no se puede iniciar.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Try

        Application.Exit()

    End Sub

    Private Sub biCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biCerrar.Click

        Application.Exit()

    End Sub

End Class
