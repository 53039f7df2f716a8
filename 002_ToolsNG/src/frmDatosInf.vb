Imports ProtocoloNG
Imports ToolsNG.Traducciones
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading
Imports System.ComponentModel

Public Class frmDatosInf
    ''' <summary>
    ''' Passed to frmCargando as its wait time, in milliseconds: 7000 ms, or 7 s, for the report to
    ''' be generated.
    ''' </summary>
    Public Const TIEMPO_ESPERA_GENERAR_INFORME As Integer = 7000  'milisegundos
    ''' <summary>
    ''' Upper bound for how long CerrarFrmCargando blocks waiting for the opened report's process,
    ''' in milliseconds.
    ''' </summary>
    Public Const TIEMPO_ESPERA_HILO_ABRIR_INFORME As Integer = 4000 'milisegundos
    Private _frmGenerandoInforme As frmCargando
    Private _dispositivo As Dispositivos.Dispositivo
    Private _controlSensores As IESensores
    Private _proceso As Process
    Private _bckMostrarFrmCargando As BackgroundWorker
    ''' <summary>
    ''' Written on the UI thread before the worker starts and read by the worker, since DoWork
    ''' receives no file name here.
    ''' </summary>
    Private _ruta As String = String.Empty
    ''' <summary>
    ''' Set whenever the report error message is shown and reset at the start of each generation.
    ''' </summary>
    Private _mensajeMostrado As Boolean = False
   
    ''' <summary>
    ''' Constructor del formulario que mostrará los datos del dispositivo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByRef disp As Dispositivos.Dispositivo, ByRef controlSensores As IESensores)
        MyBase.New()
        InitializeComponent()
        ' Guardamos una copia del Dispositivo
        _dispositivo = disp
        ' Guardamos una copia del Control que contiene el componente EquipoSensores
        _controlSensores = controlSensores
        ' Must run after _dispositivo is assigned, because it reads the device's menu family to
        ' choose the cable or belt labels.
        AplicarIdioma()
        ' For these two menu values, cable diameter, sensor type and cabin weight are read-only,
        ' but their text is still loaded and saved.
        If _dispositivo.ModuloInfo.cINFO_API_MENU = 10308 Or _dispositivo.ModuloInfo.cINFO_API_MENU = 10307 Then
            txtDiametroCable.Enabled = False
            txtTipoSensor.Enabled = False
            txtPesoCabina.Enabled = False
        End If
        If _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES = 1 Then
            ' Antes de mostrar el informe desactivamos las tramas que envían los sensores para no añadir más gráfico al Documento
            _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.ADC.cADC_SIGNAL_SENSOR, &H0, {0, 0, 0, 0, 0}, True)
        Else
            ' Stops frames per sensor id from 0 to max-1. With a maximum of 4 this sends ids 0 to
            ' 3, plus id 4 on the last pass in single cable with counterweight mode.
            For idSensor = 0 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1
                ' Antes de mostrar el informe desactivamos las tramas que envían los sensores para no añadir más gráfico al Documento
                _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.ADC.cADC_SIGNAL_SENSOR, CByte(idSensor), {0, 0, 0, 0, 0}, True)
                If _dispositivo.ModuloCadena.cCADE_MODE = Dispositivos.ModuloCadena.TipoCompensacionEnum.TC_un_cable_y_contrapeso And idSensor = _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1 Then
                    _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.ADC.cADC_SIGNAL_SENSOR, CByte(idSensor + 1), {0, 0, 0, 0, 0}, True)
                End If
            Next
        End If


        ' Iniciamos el Evento que se lanzará cada vez que cambie el número de sensores
        AddHandler _dispositivo.ModuloPesaje.NumSensoresChanged, AddressOf OnCantidadSensoresChanged
    End Sub

    ''' <summary>
    ''' Retorna true si se han editado los datos del Formulario
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ReadOnly Property IsDatosEditados As Boolean
        Get

            ' The first field whose text differs from the stored installation data makes the form
            ' count as edited, so the order of checks does not matter.
            If Not txtCiudad.Text = DatosInstalacion.Ciudad Then
                Return True
            End If
            If Not txtTipoSensor.Text = DatosInstalacion.TipoSensor Then
                Return True
            End If
            If Not txtProvincia.Text = DatosInstalacion.Provincia Then
                Return True
            End If
            If Not txtPesoCarga.Text = DatosInstalacion.PesoDeCarga Then
                Return True
            End If
            If Not txtPesoCabina.Text = DatosInstalacion.PesoDeCabina Then
                Return True
            End If
            If Not txtPais.Text = DatosInstalacion.Pais Then
                Return True
            End If
            If Not txtObservaciones.Text = DatosInstalacion.Observaciones Then
                Return True
            End If
            If Not txtNumCables.Text = DatosInstalacion.NumeroCables Then
                Return True
            End If
            If Not txtMontador.Text = DatosInstalacion.Montador Then
                Return True
            End If
            If Not txtIdAscensor.Text = DatosInstalacion.IdAscensor Then
                Return True
            End If
            If Not txtDireccion.Text = DatosInstalacion.Direccion Then
                Return True
            End If
            If Not txtDiametroCable.Text = DatosInstalacion.DiametroCable Then
                Return True
            End If
            If Not txtContacto.Text = DatosInstalacion.Contacto Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Evento Click para el botón 'btnSalir' para cerrar el Formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        ' Unsaved edits are discarded only when the user answers Yes; No keeps the form open.
        If IsDatosEditados Then
            Dim dialog As DialogResult = MessageBox.Show(Traducciones.Glob.cambios_no_guardados, Traducciones.Glob.informacion, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If dialog = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Evento Click para el botón 'btnGuardar' que guarda los datos del formulario en los datos de la Instalación
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        RellenarDatosInstalacion()
        MessageBox.Show(Traducciones.Glob.datos_guardados, Traducciones.Glob.informacion, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnCrearInforme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnCrearInforme.Enabled = False
        If _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES > 1 AndAlso _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA <> 105 Then
            _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_PESO_NETO_SENSORES, 255, {0, 0, 0, 0, 0}, True)
        End If
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.ADC.cADC_SIGNAL_SENSOR, 255, {0, 0, 0, 0, 0}, True)
        RellenarDatosInstalacion()
    End Sub

    ''' <summary>
    ''' Evento que crea el separador
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PanelSeparador_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Each colour pairs with the position at the same index, so both arrays must keep the same
        ' length.
        Dim colors() As Color = {Color.WhiteSmoke, Color.Gainsboro, Color.LightGray, Color.Silver, Color.LightGray, Color.Gainsboro, Color.WhiteSmoke, Color.White}
        Dim positions() As Single = {0, 0.3, 0.4, 0.5, 0.6, 0.7, 0.9, 1}
        MetodosAuxiliares.DibujarLinea(1, CType(sender, Panel).Width - 5, colors, positions, e, Drawing2D.LinearGradientMode.Horizontal, Nothing)
    End Sub

    ''' <summary>
    ''' Al cargar el Formulario mostramos los datos del último informe.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmDatosInforme_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCiudad.Text = DatosInstalacion.Ciudad
        txtProvincia.Text = DatosInstalacion.Provincia
        txtPesoCarga.Text = DatosInstalacion.PesoDeCarga
        txtPais.Text = DatosInstalacion.Pais
        txtObservaciones.Text = DatosInstalacion.Observaciones
        txtMontador.Text = DatosInstalacion.Montador
        txtIdAscensor.Text = DatosInstalacion.IdAscensor
        txtDireccion.Text = DatosInstalacion.Direccion
        txtContacto.Text = DatosInstalacion.Contacto

        ' Without cables these three fields show "-" instead of the stored values.
        If Not _dispositivo.PoseeCables Then
            txtDiametroCable.Text = "-"
            txtPesoCabina.Text = "-"
            txtTipoSensor.Text = "-"
        Else
            txtDiametroCable.Text = DatosInstalacion.DiametroCable
            txtPesoCabina.Text = DatosInstalacion.PesoDeCabina
            txtTipoSensor.Text = DatosInstalacion.TipoSensor
        End If
        ' Runs after the cables branch so that, for this family, diameter and sensor type always
        ' come from the stored data, even when the fields above were set to "-".
        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
            txtDiametroCable.Text = DatosInstalacion.DiametroCable
            txtTipoSensor.Text = DatosInstalacion.TipoSensor
        End If

        ' Shows "-" until the device has actually reported its sensor count.
        If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_N_SENSORES.ToString) Then
            txtNumCables.Text = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES.ToString
        Else
            txtNumCables.Text = "-"
        End If
    End Sub

    ''' <summary>
    ''' Método que será invocado cuando el número de sensores sea modificado en el Dispositivo.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnCantidadSensoresChanged(ByVal sender As Object, ByVal e As Delegates.ComandoEventArgs)
        ' Skips the update while the user is typing in the field, so their input is not
        ' overwritten, and writes only when the value differs.
        If (Not txtNumCables.Focused And IsNothing(_dispositivo) = False) AndAlso _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, Comando.Pesaje.cPESAJE_N_SENSORES.ToString) And Not _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES.ToString = txtNumCables.Text Then
            txtNumCables.Text = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES.ToString
        End If
    End Sub

    ''' <summary>
    ''' Handles the end of PDF generation. The report counts as failed if the path is blank, the
    ''' file is missing or the generator reports failure; failure stops the loading form.
    ''' </summary>
    Private Sub GestionarInformeGenerado(ByVal ruta As String, ByVal correcto As Boolean)
        Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
        ' Unsubscribes on the first call, so repeated generations do not stack handlers as long as
        ' the event fires each time.
        RemoveHandler InformeNG.InformeGenerado, AddressOf GestionarInformeGenerado
        If (String.IsNullOrWhiteSpace(ruta) OrElse Not IO.File.Exists(ruta)) Or Not correcto Then
            _mensajeMostrado = True
            MessageBox.Show(Traducciones.Glob.ha_ocurrido_un_error_al_generar_el_informe, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Not IsNothing(_frmGenerandoInforme) Then
                _frmGenerandoInforme.Detener = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs as RunWorkerCompleted, on the thread that called RunWorkerAsync, which is why it can
    ''' re-enable the button. VB relaxed delegates allow a handler without parameters.
    ''' </summary>
    Private Sub CerrarFrmCargando()
        ' Si hay informe, lo abrimos (only when the report was made and no error was shown)
        If Not _mensajeMostrado AndAlso IO.File.Exists(_ruta) Then
            Try
                ' Abrimos el informe generado
                _proceso = Process.Start(_ruta)
                ' Esperamos a que se cierre el resultado obtenido, entonces cerramos el frmCargando
                ' If the viewer is still open after the 4 s wait, the loading form is not stopped
                ' here.
                If IsNothing(_proceso) OrElse _proceso.WaitForExit(TIEMPO_ESPERA_HILO_ABRIR_INFORME) Then
                    _frmGenerandoInforme.DetenerFormulario()
                End If
            Catch ex As Exception
                ' No program opens the PDF here (e.g. no xdg-open): the report stays on disk.
                Logger.Añadir(Logger.TipoMensaje.LERROR, "CerrarFrmCargando: " & ex.Message, ex, New StackFrame(0, True))
                _frmGenerandoInforme.DetenerFormulario()
            End Try
        ElseIf Not _mensajeMostrado Then
            ' Si no hay informe, mostramos el mensaje de error
            _mensajeMostrado = True
            MessageBox.Show(Traducciones.Glob.ha_ocurrido_un_error_al_generar_el_informe, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Not IsNothing(_frmGenerandoInforme) Then
                _frmGenerandoInforme.Detener = True
            End If
        End If
        ' Re-enables the button on every path, including the error path.
        btnCrearInforme.Enabled = True
    End Sub

    Private Sub GenerarInforme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCrearInforme.Click
        _mensajeMostrado = False
        Dim sfd = New SaveFileDialog()

        sfd.Filter = "PDF file|*.pdf"
        sfd.Title = "Save an PDF File"
        ' Default name from the current time, e.g. R20240131153005.pdf. If the dialog is
        ' cancelled, _ruta keeps this name, but no worker is started.
        sfd.FileName = "R" & DateTime.Now.ToString("yyyyMMddHHmmss") & ".pdf"
        ' Guardamos antes el nombre del fichero, ya que es un parámetro que no podemos pasar en el hilo
        _ruta = sfd.FileName
        If sfd.ShowDialog() = DialogResult.OK AndAlso Not String.IsNullOrWhiteSpace(sfd.FileName) Then
            _ruta = sfd.FileName
            btnCrearInforme.Enabled = False
            ' Removes an earlier file at this path, so that the existence check in
            ' GestionarInformeGenerado cannot treat a stale file as a new report. A file that
            ' cannot be removed (e.g. open in a viewer) shows the error and re-enables the button.
            If IO.File.Exists(sfd.FileName) Then
                Try
                    IO.File.Delete(sfd.FileName)
                Catch ex As Exception
                    MessageBox.Show(Traducciones.Glob.ha_ocurrido_un_error_al_generar_el_informe, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    btnCrearInforme.Enabled = True
                    Exit Sub
                End Try
            End If
            ' Primero guardamos los datos de la Instalación, ya que pueden haber sido editados
            RellenarDatosInstalacion()
            ' Calculamos los datos de los Sensores Conectados
            Dim datos As DatosSensores = DatosSensores.Calcular(_dispositivo)

            ' Acabamos de solicitar los pesos, demasiado rápido para visualizar el correcto, _
            '                                   demoramos 1 segundo el mostrado del informe para garantizar valores correctos
            If _controlSensores.DatoMostrado = DatosSensores.EDatoMostrado.PesoBruto.ToString Then
                _dispositivo.EnviarTrama(1, 0, 1, 0, Comando.Pesaje.cPESAJE_ENVIAR_SENSORES, 0, {&H1, &H8C, 0, 0, 0}, True)
                Thread.Sleep(1000)
            End If
            ' Blocks the UI thread for 150 ms per possible sensor: with a maximum of 4, that is
            ' 600 ms before generation starts.
            If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then
                For x = 0 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES - 1
                    _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_PESO_NETO_SENSORES, 0, {0, 0, 0, 0, 0}, True)
                    _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.ADC.cADC_SIGNAL_SENSOR, 0, {0, 0, 0, 0, 0}, True)
                    Thread.Sleep(150)
                Next
            End If

            ' Subscribed before the worker starts, so a result raised during generation is not
            ' missed.
            AddHandler InformeNG.InformeGenerado, AddressOf GestionarInformeGenerado
            ' Necesario para mostrar los datos en el idioma del ProtocoloNG
            Thread.CurrentThread.CurrentCulture = Idioma.CulturaActual
            ' Creamos el trabajador que gestiona la creación del informe
            _bckMostrarFrmCargando = New BackgroundWorker
            ' Permitimos la cancelación del trabajo
            _bckMostrarFrmCargando.WorkerSupportsCancellation = True
            ' Agregamos el método que se encargará de iniciar el trabajo del nuevo Hilo
            AddHandler _bckMostrarFrmCargando.DoWork, AddressOf GestionarGenerarInforme
            ' Agregamos el método que se encargará de gestionar cuando el trabajo se detenga
            AddHandler _bckMostrarFrmCargando.RunWorkerCompleted, AddressOf CerrarFrmCargando
            ' Ejecutamos el Trabajo que realmente crea el nuevo Hilo
            _bckMostrarFrmCargando.RunWorkerAsync()

        End If
    End Sub

    ''' <summary>
    ''' DoWork handler on the worker thread. ShowDialog inside IniciarFormCargando blocks until the
    ''' loading form closes, and only then is the PDF generated.
    ''' </summary>
    Private Sub GestionarGenerarInforme()
        ' Iniciamos el Formulario que muestra el Estado del Informe
        IniciarFormCargando()
        ' Aquí se espera hasta que se cancele el Formulario que muestra que se está creando el informe, 
        ' _frmGenerandoInforme.DetenerFormulario() y se genere evento 'btnSalir_Click()'
        InformeNG.GenerarInformePDF(_dispositivo, _ruta, _controlSensores)
    End Sub

    Private Sub IniciarFormCargando()
        ' Iniciamos el formulario que informa al usuario que se está solicitando el Dispositivo
        Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
        _frmGenerandoInforme = New frmCargando(String.Empty, Traducciones.Glob.generando_informe, TIEMPO_ESPERA_GENERAR_INFORME)
        _frmGenerandoInforme.TopMost = True
        ' Modal on the worker thread; TopMost keeps it above the main form while it waits.
        _frmGenerandoInforme.ShowDialog()
    End Sub

    ''' <summary>
    ''' Actualiza el valor de los datos de la instalación con los valores del Formulario
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RellenarDatosInstalacion()
        ' Sent before copying the fields, on every save and every report generation.
        _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cPESAJE_CERO, 255, {0, 0, 0, 0, 0}, True)
        ' Blank or whitespace-only fields are stored as "-", so no stored installation field is
        ' ever empty.
        DatosInstalacion.Direccion = If(String.IsNullOrWhiteSpace(txtDireccion.Text), "-", txtDireccion.Text)
        DatosInstalacion.Contacto = If(String.IsNullOrWhiteSpace(txtContacto.Text), "-", txtContacto.Text)
        DatosInstalacion.Ciudad = If(String.IsNullOrWhiteSpace(txtCiudad.Text), "-", txtCiudad.Text)
        DatosInstalacion.Provincia = If(String.IsNullOrWhiteSpace(txtProvincia.Text), "-", txtProvincia.Text)
        DatosInstalacion.Pais = If(String.IsNullOrWhiteSpace(txtPais.Text), "-", txtPais.Text)
        DatosInstalacion.IdAscensor = If(String.IsNullOrWhiteSpace(txtIdAscensor.Text), "-", txtIdAscensor.Text)
        DatosInstalacion.PesoDeCabina = If(String.IsNullOrWhiteSpace(txtPesoCabina.Text), "-", txtPesoCabina.Text)
        DatosInstalacion.PesoDeCarga = If(String.IsNullOrWhiteSpace(txtPesoCarga.Text), "-", txtPesoCarga.Text)
        DatosInstalacion.TipoSensor = If(String.IsNullOrWhiteSpace(txtTipoSensor.Text), "-", txtTipoSensor.Text)
        DatosInstalacion.NumeroCables = If(String.IsNullOrWhiteSpace(txtNumCables.Text), "-", txtNumCables.Text)
        DatosInstalacion.DiametroCable = If(String.IsNullOrWhiteSpace(txtDiametroCable.Text), "-", txtDiametroCable.Text)
        DatosInstalacion.Montador = If(String.IsNullOrWhiteSpace(txtMontador.Text), "-", txtMontador.Text)
        DatosInstalacion.Observaciones = If(String.IsNullOrWhiteSpace(txtObservaciones.Text), "-", txtObservaciones.Text)
        ' The date format is fixed regardless of culture, while Hora follows the thread's current
        ' culture at the time of the call.
        DatosInstalacion.Fecha = DateTime.Now.Date.ToString("dd/MM/yyyy")
        DatosInstalacion.Hora = DateTime.Now.ToShortTimeString
    End Sub
    Private Sub AplicarIdioma()
        ' Set before reading the Traducciones strings so that the labels come out in the selected
        ' language.
        Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual
        Me.Text = Traducciones.Glob.datos_informe
        Me.expDatosEmpInstaladora.ExpanderTitle = Traducciones.Glob.datos_empresa
        Me.lblDireccion.Text = Traducciones.Glob.direccion & ":"
        Me.lblCiudad.Text = Traducciones.Glob.ciudad & ":"
        Me.lblProvincia.Text = Traducciones.Glob.provincia & ":"
        Me.lblContacto.Text = Traducciones.Glob.contacto & ":"
        Me.lblIdAscensor.Text = Traducciones.Glob.id_ascensor & ":"
        Me.lblMontador.Text = Traducciones.Glob.montador & ":"
        ' This family relabels the cable count and diameter fields as belt count and belt width;
        ' the stored fields stay the same.
        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
            lblNumCables.Text = Traducciones.Glob.Belt_num & ":"
            lblDiamCable.Text = Traducciones.Glob.Belt_width & ":"
        Else
            Me.lblNumCables.Text = Traducciones.Glob.numero_cables & ":"
            Me.lblDiamCable.Text = Traducciones.Glob.diametro_cable & ":"
        End If

        Me.lblTipoSensor.Text = Traducciones.Glob.tipo_sensor & ":"
        Me.lblObservaciones.Text = Traducciones.Glob.observaciones & ":"
        Me.lblPais.Text = Traducciones.Glob.pais & ":"
        Me.lblPesoCabina.Text = Traducciones.Glob.peso_cabina & ":"
        Me.lblPesoCarga.Text = Traducciones.Glob.carga_servicio & ":"

        rtabAcciones.Text = Traducciones.Glob.acciones
        rpanelInforme.Text = Traducciones.Glob.informes
        rpanelSalir.Text = Traducciones.Glob.opciones
        btnGuardar.Text = Traducciones.Glob.guardar
        btnSalir.Text = Traducciones.Glob.cerrar
        btnCrearInforme.Text = Traducciones.Glob.generar_informe
    End Sub
End Class
