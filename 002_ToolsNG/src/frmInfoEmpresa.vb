' Lets the user view and edit company details kept in My.Settings. On load the text boxes are
' filled from the saved settings and the labels and ribbon captions are translated. Saving writes
' the settings, copies a chosen logo image next to the program and closes the form. Every way of
' closing goes through ConfirmarCierre, and three flags keep the user from being asked twice or
' asked after a successful save.
Imports System.Windows.Forms
Imports System.IO

Public Class frmInfoEmpresa
    Private _rutaImagenEmpresa As String = String.Empty
    ''' <summary>
    ''' Set only by btnSalir after it has already confirmed, so FormClosing does not ask again; it
    ''' is reset after every closing attempt.
    ''' </summary>
    Private _peticionCierreSolicitada As Boolean = False
    ''' <summary>
    ''' Set as soon as Examinar is clicked, even if the file dialog is then cancelled.
    ''' </summary>
    Private _datosEditados As Boolean = False
    ''' <summary>
    ''' Once True, ConfirmarCierre returns True without asking, so the Close call after a save is
    ''' never blocked.
    ''' </summary>
    Private _datosGuardados As Boolean = False

#Region "Propiedades públicas"
    ''' <summary>
    ''' Compares each box with its stored setting. An empty setting is shown as "-" on load, so for
    ''' example an empty Empresa_Fax leaves txtFax as "-", which is not equal to "", and the form
    ''' counts as edited without any typing.
    ''' </summary>
    Public ReadOnly Property IsDatosEditados() As Boolean
        Get
            If _datosEditados Then Return True

            If txtNombre.Text <> My.Settings.Empresa_Nombre Then Return True
            If txtDireccion.Text <> My.Settings.Empresa_Direccion Then Return True
            If txtTelefono.Text <> My.Settings.Empresa_Telefono Then Return True
            If txtFax.Text <> My.Settings.Empresa_Fax Then Return True
            If txtEmail.Text <> My.Settings.Empresa_Email Then Return True
            If TxtUrl.Text <> My.Settings.Empresa_Web Then Return True
            If txtLogo.Text <> My.Settings.Empresa_Logo Then Return True

            Return False
        End Get
    End Property
#End Region

    Private Sub frmInfoEmpresa_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Comprobar cuando se cierra el formulario si el usuario no ha realizado los cambios, si 
        ' es así, se informa de que no se guardarán y se pregunta si desea continuar.
        If Not _peticionCierreSolicitada Then e.Cancel = Not ConfirmarCierre()
        _peticionCierreSolicitada = False
    End Sub

    Private Sub frmInfoEmpresa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CargarValoresGuardados()
        AplicarIdioma()

    End Sub

#Region "Controles"
    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Try
            'Guardar todos los valores
            My.Settings.Empresa_Nombre = txtNombre.Text
            My.Settings.Empresa_Direccion = txtDireccion.Text
            My.Settings.Empresa_Telefono = txtTelefono.Text
            My.Settings.Empresa_Fax = txtFax.Text
            My.Settings.Empresa_Email = txtEmail.Text
            My.Settings.Empresa_Web = TxtUrl.Text

            ' The logo setting changes only when a file was picked with Examinar in this session.
            ' A path typed by hand into txtLogo is not saved.
            If Not String.IsNullOrWhiteSpace(_rutaImagenEmpresa) Then
                'copiar la imagen al directorio del programa
                If Not File.Exists(Directory.GetCurrentDirectory() & "\" & Path.GetFileName(_rutaImagenEmpresa)) Then
                    File.Copy(Path.GetFullPath(_rutaImagenEmpresa), Directory.GetCurrentDirectory() & "\" & Path.GetFileName(_rutaImagenEmpresa))
                End If
                My.Settings.Empresa_Logo = Path.GetFileName(_rutaImagenEmpresa)
            End If

            ' Must be set before Close so that FormClosing lets the form close without a prompt.
            _datosGuardados = True
            My.Settings.Save()
            MessageBox.Show(Traducciones.Glob.datos_guardados, Traducciones.Glob.informacion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()

        Catch ex As Exception
            ' Any failure while copying or saving lands here, and the form stays open.
            MessageBox.Show(Traducciones.Glob.no_se_han_podido_guardar_los_datos, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        If ConfirmarCierre() Then
            _peticionCierreSolicitada = True
            Me.Close()
        End If
    End Sub

    Private Sub btnExaminar_Click(sender As Object, e As EventArgs) Handles btnExaminar.Click
        _datosEditados = True

        Dim fichero As New OpenFileDialog
        fichero.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        fichero.RestoreDirectory = True
        If fichero.ShowDialog() = DialogResult.OK Then
            txtLogo.Text = fichero.FileName
            _rutaImagenEmpresa = fichero.FileName
        End If
    End Sub

#End Region

#Region "Funciones privadas"
    Private Function ConfirmarCierre() As Boolean
        If IsDatosEditados Then
            If Not _datosGuardados Then
                Dim resp As DialogResult = MessageBox.Show(Traducciones.Glob.los_datos_no_guardados_se_perderan + vbNewLine + _
                                                           Traducciones.Glob.desea_continuar, Traducciones.Glob.advertencia, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                ' Only Yes allows closing. No and Cancel both keep the form open.
                Return resp = DialogResult.Yes
            End If
        End If

        Return True
    End Function

    Private Sub CargarValoresGuardados()
        'Inicializar campos
        txtNombre.Text = If(Not String.IsNullOrWhiteSpace(My.Settings.Empresa_Nombre), My.Settings.Empresa_Nombre, "-")
        txtDireccion.Text = If(Not String.IsNullOrWhiteSpace(My.Settings.Empresa_Direccion), My.Settings.Empresa_Direccion, "-")
        txtTelefono.Text = If(Not String.IsNullOrWhiteSpace(My.Settings.Empresa_Telefono), My.Settings.Empresa_Telefono, "-")
        txtFax.Text = If(Not String.IsNullOrWhiteSpace(My.Settings.Empresa_Fax), My.Settings.Empresa_Fax, "-")
        txtEmail.Text = If(Not String.IsNullOrWhiteSpace(My.Settings.Empresa_Email), My.Settings.Empresa_Email, "-")
        TxtUrl.Text = If(Not String.IsNullOrWhiteSpace(My.Settings.Empresa_Web), My.Settings.Empresa_Web, "-")
        txtLogo.Text = If(Not String.IsNullOrWhiteSpace(My.Settings.Empresa_Logo), My.Settings.Empresa_Logo, "-")
    End Sub

    Private Sub AplicarIdioma()
        ' The UI culture is set first so the translated strings read below come in the selected
        ' language.
        Threading.Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual

        Me.Text = Traducciones.Glob.datos_empresa
        lblDireccion.Text = Traducciones.Glob.direccion & ":"
        lblEmail.Text = Traducciones.Glob.correo & ":"
        lblFax.Text = Traducciones.Glob.fax & ":"
        lblLogo.Text = Traducciones.Glob.logotipo & ":"
        lblPagWeb.Text = Traducciones.Glob.pagina_web & ":"
        lblRazonSoc.Text = Traducciones.Glob.razon_social & ":"
        lblTelef.Text = Traducciones.Glob.telefono & ":"

        'Ribbon
        rtabAcciones.Text = Traducciones.Glob.acciones
        expDatosEmpInstaladora.ExpanderTitle = Traducciones.Glob.datos_empresa
        btnSalir.Text = Traducciones.Glob.cerrar
        rpanelSalir.Text = Traducciones.Glob.opciones
        btnGuardar.Text = Traducciones.Glob.guardar
        rpanelDatos.Text = Traducciones.Glob.datos

    End Sub
#End Region

End Class
