' What the tests share: a session opened through frmLogin, the database the program reaches, and
' a user who clicks what the screen shows and answers the message boxes and dialogs the code opens.
Public Module Pantalla
    Public Const Correo As String = "admin@telrovik.example"
    Public Const Contrasena As String = "Admin123"

    ''' <summary>Every message box of the last Usuario call, as "TITLE|text".</summary>
    Public ReadOnly Mensajes As New List(Of String)
    Private ReadOnly botones As New Queue(Of String)
    Private ReadOnly dialogos As New Queue(Of [Delegate])

    ''' <summary>
    ''' Runs accion as a user would sit through it: each message box is noted in Mensajes and
    ''' answered with the next String of respuestas that names one of its buttons, or else its
    ''' first button; each other modal form goes to the next Sub(f As Form) of respuestas.
    ''' </summary>
    Public Sub Usuario(ByVal accion As Action, ByVal ParamArray respuestas() As Object)
        Mensajes.Clear()
        botones.Clear()
        dialogos.Clear()
        For Each r In respuestas
            If TypeOf r Is String Then botones.Enqueue(r) Else dialogos.Enqueue(r)
        Next
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, AddressOf Responde
        tmr.Start()
        Try
            accion()
            Application.DoEvents()
        Finally
            tmr.Stop()
            tmr.Dispose()
            ' What the action left behind is finalized now, while this thread waits: Mono's GDI+
            ' frees fonts unsafely when a finalizer does it as this thread draws.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try
    End Sub

    Private Sub Responde(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                If Not f.Visible Then Continue For
                Mensajes.Add(f.Text & "|" & f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                Dim lista = f.Controls.OfType(Of Button)().ToList()
                Dim boton = lista.FirstOrDefault(Function(b) botones.Count > 0 AndAlso b.Text = botones.Peek())
                If boton Is Nothing Then boton = lista.First() Else botones.Dequeue()
                ' A message box that a worker thread shows is answered on that thread.
                If f.InvokeRequired Then f.Invoke(New MethodInvoker(AddressOf boton.PerformClick)) Else boton.PerformClick()
                Exit Sub
            ElseIf f.Modal AndAlso f.Visible AndAlso dialogos.Count > 0 Then
                f.BeginInvoke(dialogos.Dequeue(), f)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>Clicks the button, tool bar item or menu item that shows texto inside control.</summary>
    Public Sub Pulsa(ByVal control As Control, ByVal texto As String)
        For Each c As Control In control.Controls
            If TypeOf c Is ButtonBase AndAlso c.Text = texto AndAlso c.Visible Then
                CType(c, IButtonControl).PerformClick()
                Exit Sub
            End If
            If TypeOf c Is ToolStrip Then
                For Each i As ToolStripItem In CType(c, ToolStrip).Items
                    If (i.Text = texto OrElse i.ToolTipText = texto) AndAlso i.Available Then
                        i.PerformClick()
                        Exit Sub
                    End If
                Next
            End If
        Next
        For Each c As Control In control.Controls
            If Contiene(c, texto) Then
                Pulsa(c, texto)
                Exit Sub
            End If
        Next
        Throw New InvalidOperationException("No se encontró '" & texto & "' en " & control.Name)
    End Sub

    Private Function Contiene(ByVal control As Control, ByVal texto As String) As Boolean
        For Each c As Control In control.Controls
            If TypeOf c Is ButtonBase AndAlso c.Text = texto AndAlso c.Visible Then Return True
            If TypeOf c Is ToolStrip AndAlso CType(c, ToolStrip).Items.Cast(Of ToolStripItem)().Any(Function(i) (i.Text = texto OrElse i.ToolTipText = texto) AndAlso i.Available) Then Return True
            If Contiene(c, texto) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Types valor into a grid cell, or clicks its check box to valor, as a user does: select, edit, leave the cell.</summary>
    Public Sub Edita(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal fila As Integer, ByVal col As Integer, ByVal valor As Object)
        fg.Select(fila, col)
        fg.BeginEdit(False)
        If TypeOf fg.CurrentCell Is DataGridViewCheckBoxCell Then
            CType(fg.CurrentCell, DataGridViewCheckBoxCell).EditingCellFormattedValue = valor
            CType(fg.CurrentCell, DataGridViewCheckBoxCell).EditingCellValueChanged = True
        Else
            fg.EditingControl.Text = valor
        End If
        fg.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>Presses a key on a control.</summary>
    Public Sub Tecla(ByVal c As Control, ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(k)})
    End Sub

    ''' <summary>Double-clicks a tree node, as the mouse does.</summary>
    Public Sub DobleClicNodo(ByVal tv As TreeView, ByVal nodo As TreeNode)
        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tv, New Object() {New TreeNodeMouseClickEventArgs(nodo, MouseButtons.Left, 2, 0, 0)})
    End Sub

    ''' <summary>Drags the field campo of a form's filter tree (tvFiltros) onto its conditions grid.</summary>
    Public Sub Suelta(ByVal fgCond As C1.Win.C1FlexGrid.C1FlexGrid, ByVal campo As String)
        Dim f As Form = fgCond.FindForm()
        Dim tv As TreeView = f.Controls.Find("tvFiltros", True)(0)
        tv.SelectedNode = tv.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = campo)
        ' Mono's drag loop waits for a real mouse button: the drag's start is what MouseMove notes.
        f.GetType().GetField("strFilDrag", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, tv.SelectedNode.Tag)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fgCond, New Object() {New DragEventArgs(New DataObject(tv.SelectedNode.Tag), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
    End Sub

    ''' <summary>Double-clicks a control, as the mouse does.</summary>
    Public Sub DobleClic(ByVal c As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Lets the screen work until condicion holds, 20 seconds at the most.</summary>
    Public Sub Espera(ByVal condicion As Func(Of Boolean))
        Dim fin As Date = Now.AddSeconds(20)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until condicion() OrElse Now > fin
    End Sub

    ''' <summary>Waits until a listing's background load has shown its rows.</summary>
    Public Sub Espera(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid)
        Espera(Function() fg.Redraw)
    End Sub

    ''' <summary>Waits until the worker that fills a listing form (its bgwListado) has finished.</summary>
    Public Sub Espera(ByVal listado As Form)
        Dim bgw As System.ComponentModel.BackgroundWorker = listado.GetType().GetField("_bgwListado", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(listado)
        Espera(Function() Not bgw.IsBusy)
    End Sub

    ''' <summary>Types the file name in a file dialog and clicks its Open/Save button.</summary>
    Public Sub Elige(ByVal d As Form, ByVal archivo As String)
        Dim fd As FileDialog = d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
        CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fd), ComboBox).Text = archivo
        CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fd), Button).PerformClick()
    End Sub

    ''' <summary>The grid row whose column col holds valor, or -1.</summary>
    Public Function Fila(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal col As Integer, ByVal valor As Object) As Integer
        For i As Integer = 1 To fg.Rows.Count - 1
            If CStr(fg.GetData(i, col) & "") = CStr(valor) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Opens the session of the seeded administrator through frmLogin, once.</summary>
    Public Sub Sesion()
        If strUsrEmail = Correo Then Exit Sub
        Ejecuta("UPDATE agencia SET agencia_servidor_ant = @p0 WHERE agencia_id = 1", strServidor)
        Dim f As New frmLogin
        f.Show()
        f.txtUsuario.Text = Correo
        f.txtPassword.Text = Contrasena
        Usuario(Sub() Pulsa(f, "Login"))
        f.Dispose()
    End Sub

    ''' <summary>Runs a statement of the test's own on the program's database.</summary>
    Public Function Ejecuta(ByVal sql As String, ByVal ParamArray valores() As Object) As Object
        Return Escalar(DbConn(), sql, valores)
    End Function

    ''' <summary>The same on the back office's database.</summary>
    Public Function EjecutaBO(ByVal sql As String, ByVal ParamArray valores() As Object) As Object
        Return Escalar(DbBO(), sql, valores)
    End Function

    Private Function Escalar(ByVal cnn As SqlConnection, ByVal sql As String, ByVal valores() As Object) As Object
        Using cnn
            Dim cmd As New SqlCommand(sql, cnn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Shows f as the ribbon opens it, with event eve and its quotation 1 selected, then clears the selection.</summary>
    Public Sub MuestraConEvento(ByVal f As Form, ByVal eve As Double)
        dblSelEveId = eve
        dblSelCotId = 1
        Try
            f.Show()
        Finally
            dblSelEveId = 0
            dblSelCotId = 0
        End Try
    End Sub
End Module
