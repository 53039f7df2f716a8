' Panel control that shows one ctrlAlarmaModif editor per alarm of a device and keeps those
' editors in step with the device. Iniciar stores the device and routes command errors to the
' editors. If the device already lists alarms, it builds the editors at once. Otherwise it asks
' the device for its relay alarm count and builds them when AlarmasInicializadas fires, while a
' BackgroundWorker resends the request every 50 ms until OnAlarmasInicializadas measures a row
' into _altoPanelAlarmas, after which the panel height is fitted to the alarm count.
' _expanderIniciado guards Iniciar and Parar, so a repeated call to either is ignored.
Imports ProtocoloNG
Imports ProtocoloNG.Dispositivos

Public Class EAlarmas
	Implements IToolsNGExpander
	Public Const NOMBRE_HILO_COMPROBAR_VALORES As String = "HiloAlarmasComprobarValores"
	Public Const TIEMPO_ESPERA_PARAR_HILO As Integer = 550
	Private Const TIEMPO_ESPERA_TERMINAR_WORKER As Integer = 270
	Private Const VALOR_CANCELAR_SOLICITUD_COMANDO As String = "-"


	Public Const NOMBRE_WORKER_COMPROBAR_VALORES As String = "bckCompValoresAlar"
	Private _expanderIniciado As Boolean = False
	Private _dispositivo As Dispositivo
	Private _expanderInicializado As Boolean = False
	Private _manejadoresImagenesAñadidos As Boolean = False
	''' <summary>
	''' Height of one editor row plus 2. Integer.MinValue means no editor has been measured yet, and
	''' ComprobarValores keeps looping while the field holds that value.
	''' </summary>
	Private _altoPanelAlarmas As Integer = Integer.MinValue


#Region "Propiedades"

	Private _actualizacionSolic As Boolean = False
	<ComponentModel.Browsable(False)>
	Public Property ActualizacionSolicitada() As Boolean Implements IToolsNGExpander.ActualizacionSolicitada
		Get
			Return _actualizacionSolic
		End Get
		Set(value As Boolean)
			' Setting True asks every editor to request its values again. It then sends a units
			' request only when SolicitarUnidadesAlarmas finds a stale unit label. Setting False
			' does nothing.
			If value = True Then
				SincronizarValoresDispositivo()
				If SolicitarUnidadesAlarmas() Then _dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Pesaje.cUNIDADES, 0, {0, 0, 0, 0, 0}, True)
			End If
		End Set
	End Property
	<ComponentModel.Browsable(False)>
	Public ReadOnly Property ValoresRecibidos() As Boolean Implements IToolsNGExpander.ValoresRecibidos
		Get
			' Before Iniciar has run, or after Parar, this reports False whatever the device
			' holds.
			If (IsNothing(_dispositivo) = True Or Iniciado = False) Then Return False

			' NumeroAlarmas holds Integer.MinValue until the device has answered, so any other
			' value, zero included, counts as received.
			Return _dispositivo.ModuloAlarma.NumeroAlarmas <> Integer.MinValue
		End Get
	End Property
	<ComponentModel.Browsable(False)>
	Public ReadOnly Property Iniciado() As Boolean Implements IToolsNGExpander.Iniciado
		Get
			Return _expanderIniciado
		End Get
	End Property

#End Region

	Private _bckComprobarValores As System.ComponentModel.BackgroundWorker
	''' <summary>
	''' Set once ComprobarValores leaves its polling loop.
	''' </summary>
	Private _tControlComprobarValores As New System.Threading.AutoResetEvent(False)

	Private Sub AñadirManejadores()
		AddHandler _dispositivo.ModuloAlarma.ComandoNoReconocido, AddressOf IToolsNGExpander_OnComandoConError
		AddHandler _dispositivo.ModuloIO.ComandoNoReconocido, AddressOf IToolsNGExpander_OnComandoConError
		' If the alarm list is already filled, the editors are built now; otherwise they are built
		' when AlarmasInicializadas fires.
		If _dispositivo.Alarmas.Count > 0 Then
			OnAlarmasInicializadas(Nothing, Nothing)
		Else
			AddHandler _dispositivo.ModuloAlarma.AlarmasInicializadas, AddressOf OnAlarmasInicializadas
		End If
	End Sub

	Public Sub AplicarIdioma(idioma As System.Globalization.CultureInfo) Implements IToolsNGExpander.AplicarIdioma
		' 0 when a device with alarms is attached, 1 otherwise; case 1 leaves the labels
		' untouched.
		Dim guardar As Integer = If(IsNothing(_dispositivo) = False AndAlso _dispositivo.PoseeAlarmas = True, 0, 1)
		Select Case guardar
			Case 0
				lblTitulo.Text = Traducciones.Glob.alarmas
				Dim ctrlAlarma As ctrlAlarmaModif = Nothing
				For i As Integer = 0 To panelAlarmas.Controls.Count - 1
					If TypeOf (panelAlarmas.Controls.Item(i)) Is ctrlAlarmaModif = True Then
						ctrlAlarma = DirectCast(panelAlarmas.Controls.Item(i), ctrlAlarmaModif)
						ctrlAlarma.AplicarIdioma()
					End If
				Next
			Case 1
		End Select
	End Sub

	Public Sub Iniciar(ByRef dispositivo As Dispositivo, Optional ByRef objetos() As Object = Nothing) Implements IToolsNGExpander.Iniciar
		' A call made while already started, or with a null device, returns before visibility is
		' touched.
		If _expanderIniciado = True Or IsNothing(dispositivo) = True Then
			Return
		End If

		If dispositivo.PoseeAlarmas = True Then
			_dispositivo = dispositivo
			_expanderIniciado = True
			AñadirManejadores()
			AsignarValoresIniciales()
			' An empty list after the request means no editors exist yet, so the worker polls for
			' them. Otherwise the height is set now, which only takes effect if a row has already
			' been measured.
			If _dispositivo.PoseeAlarmas = True And _dispositivo.Alarmas.Count = 0 Then

				_bckComprobarValores = New System.ComponentModel.BackgroundWorker
				AddHandler _bckComprobarValores.DoWork, Sub()
															ComprobarValores()
														End Sub
				AddHandler _bckComprobarValores.RunWorkerCompleted, Sub()
																		AsignarAltoPanelAlarmas()
																	End Sub
				_bckComprobarValores.WorkerSupportsCancellation = True
				_bckComprobarValores.RunWorkerAsync()
			Else
				AsignarAltoPanelAlarmas()
			End If
			Logger.Añadir(ToolsNG.Logger.TipoMensaje.INFO, "ToolsNG-> Expander de alarmas iniciado", Nothing)
		End If

		' Reached for every non-null device when not yet started, so a device without alarms hides
		' the panel.
		Me.Visible = dispositivo.PoseeAlarmas
	End Sub
	Public Sub Parar() Implements IToolsNGExpander.Parar
		If _expanderIniciado = False Then Return
		_expanderIniciado = False
		RemoveHandler _dispositivo.ModuloAlarma.ComandoNoReconocido, AddressOf IToolsNGExpander_OnComandoConError
		RemoveHandler _dispositivo.ModuloIO.ComandoNoReconocido, AddressOf IToolsNGExpander_OnComandoConError

		Dim ctrlAlarma As ctrlAlarmaModif = Nothing
		For i As Integer = 0 To panelAlarmas.Controls.Count - 1
			If TypeOf (panelAlarmas.Controls.Item(i)) Is ctrlAlarmaModif = True Then
				ctrlAlarma = DirectCast(panelAlarmas.Controls.Item(i), ctrlAlarmaModif)
				ctrlAlarma.Parar()
			End If
		Next
		' Stopped editors are not started again: they go, and the next Iniciar builds a new set.
		For Each editor As ctrlAlarmaModif In panelAlarmas.Controls.OfType(Of ctrlAlarmaModif)().ToList()
			editor.Dispose()
		Next

		' CancelAsync only raises the worker's cancellation flag; it does not wait for the worker
		' to finish.
		If IsNothing(_bckComprobarValores) = False AndAlso _bckComprobarValores.IsBusy = True Then
			_bckComprobarValores.CancelAsync()
		End If

		Logger.Añadir(ToolsNG.Logger.TipoMensaje.INFO, "ToolsNG-> Expander de alarmas detenido", Nothing)
	End Sub

	Private Sub IToolsNGExpander_OnComandoConError(sender As Object, e As Delegates.ComandoEventArgs) Implements IToolsNGExpander.OnComandoConError
		Dim ctrlAlarma As ctrlAlarmaModif = Nothing
		For i As Integer = 0 To panelAlarmas.Controls.Count - 1
			If TypeOf (panelAlarmas.Controls.Item(i)) Is ctrlAlarmaModif = True Then
				ctrlAlarma = DirectCast(panelAlarmas.Controls.Item(i), ctrlAlarmaModif)
				' Errors are matched to an editor by the application-layer index of the failing
				' frame. Only the first editor with that index receives it, and an error with no
				' match is dropped.
				If ctrlAlarma.Indice_Alarma_Vinculada = e.Trama.CapaAplicacion.Indice Then
					ctrlAlarma.OnComandoConError(sender, e)
					Return
				End If

			End If
		Next
	End Sub
	Private Sub AsignarValoresIniciales()
		' Only when the device lists no alarms: request the relay alarm count, then let the alarm
		' module create alarms from what is available.
		If _dispositivo.Alarmas.Count = 0 Then
			_dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Alarma.cALARM_RELES_NUMERO, 0, {0, 0, 0, 0, 0}, True)
			_dispositivo.ModuloAlarma.CrearAlarmasRelesPorApiDisponible(Nothing, Nothing)
		End If

	End Sub

	Private Sub SincronizarValoresDispositivo()
		Dim ctrlAlarma As ctrlAlarmaModif = Nothing
		For i As Integer = 0 To panelAlarmas.Controls.Count - 1
			If TypeOf (panelAlarmas.Controls.Item(i)) Is ctrlAlarmaModif = True Then
				ctrlAlarma = DirectCast(panelAlarmas.Controls.Item(i), ctrlAlarmaModif)
				ctrlAlarma.SolicitarValores = True
			End If
		Next
	End Sub

	Private Sub AñadirManejadoresClicSeleccionarTexto_Recursivo(parent As Control)
		Dim textBoxControl As TextBox = Nothing
		For i As Integer = 0 To parent.Controls.Count - 1
			If TypeOf (parent.Controls.Item(i)) Is TextBox = True Then
				textBoxControl = DirectCast(parent.Controls.Item(i), TextBox)
				AddHandler textBoxControl.Click, AddressOf SeleccionarTexto
			ElseIf parent.Controls.Item(i).HasChildren = True Then
				AñadirManejadoresClicSeleccionarTexto_Recursivo(parent.Controls.Item(i))
			End If
		Next
	End Sub

	Private Sub SeleccionarTexto(sender As Object, e As EventArgs)
		Dim textBox As TextBox = DirectCast(sender, TextBox)
		' Clicking a box selects all of its text, so typing replaces the whole value.
		textBox.SelectionStart = 0
		textBox.SelectionLength = textBox.Text.Length
	End Sub

	Private Sub AsignarAltoPanelAlarmas()
		If _dispositivo.PoseeAlarmas = True And _dispositivo.Alarmas.Count > 0 And _altoPanelAlarmas <> Integer.MinValue Then
			' Example: 3 alarms, a measured row of 40 and a header 30 high give 3*40+30-10 = 140.
			' While no row has been measured, this is skipped and the panel keeps its current
			' height.
			Me.Height = (_dispositivo.Alarmas.Count * _altoPanelAlarmas) + expAlarmas.Header.Height - 10
		End If


	End Sub

	Private Sub ComprobarValores()

		' Runs on the worker thread. The loop ends only when OnAlarmasInicializadas stores a row
		' height.
		While _altoPanelAlarmas = Integer.MinValue
			' Resends while the list is empty and NumeroAlarmas differs from 0, which includes the
			' Integer.MinValue of an unanswered request. A reported count of 0 stops the resending
			' but not the loop.
			If _dispositivo.Alarmas.Count = 0 And _dispositivo.Alarmas.Count <> _dispositivo.ModuloAlarma.NumeroAlarmas Then
				_dispositivo.EnviarTrama(1, 1, 1, 0, Comando.Alarma.cALARM_RELES_NUMERO, 0, {0, 0, 0, 0, 0}, True)
				_dispositivo.ModuloAlarma.CrearAlarmasRelesPorApiDisponible(Nothing, Nothing)
			End If
			System.Threading.Thread.Sleep(50)
		End While
		_tControlComprobarValores.Set()
	End Sub

	Private Function SolicitarUnidadesAlarmas() As Boolean
		Dim ctrlAlarma As ctrlAlarmaModif = Nothing
		For i As Integer = 0 To panelAlarmas.Controls.Count - 1
			If TypeOf (panelAlarmas.Controls.Item(i)) Is ctrlAlarmaModif Then
				ctrlAlarma = DirectCast(panelAlarmas.Controls.Item(i), ctrlAlarmaModif)
				' A label of "--", or unit text different from the weighing module's current unit,
				' marks that editor as stale. The first stale editor ends the search with True.
				If ctrlAlarma.lblUnidades.Text.Equals("--") = True Or ctrlAlarma.lblUnidades.Text.Equals(_dispositivo.ModuloPesaje.cUNIDADES_toString) = False Then
					Return True
				End If
			End If
		Next
		Return False
	End Function

	Private Sub AñadirControl(control As System.Windows.Forms.Control, parent As Control)
		' When called off the UI thread, it re-invokes itself through Invoke before touching
		' Controls.
		If IsNothing(parent) = False AndAlso parent.InvokeRequired = True Then
			parent.Invoke(New Action(Of Control, Control)(AddressOf AñadirControl), control, parent)
		Else
			parent.Controls.Add(control)
		End If
	End Sub

	Private Sub OnAlarmasInicializadas(sender As Object, e As Delegates.ComandoEventArgs)
		' Unhooked first, so each subscription builds the editors only once.
		RemoveHandler _dispositivo.ModuloAlarma.AlarmasInicializadas, AddressOf OnAlarmasInicializadas

		Dim listaControlesAlarma As New List(Of ctrlAlarmaModif)

		For numAlarma As Integer = 0 To _dispositivo.Alarmas.Count - 1
			listaControlesAlarma.Add(New ctrlAlarmaModif(numAlarma, _dispositivo))
		Next

		' Editors are added from the last alarm to the first, so alarm 0 is added last and sits
		' after the others in panelAlarmas.Controls.
		For i As Integer = listaControlesAlarma.Count - 1 To 0 Step -1
			AñadirControl(listaControlesAlarma.Item(i), panelAlarmas)
		Next

		For i As Integer = 0 To panelAlarmas.Controls.Count - 1
			If TypeOf (panelAlarmas.Controls.Item(i)) Is ctrlAlarmaModif Then
				' The first editor found sets the row height, plus 2, for every row. This
				' assignment is also what lets ComprobarValores leave its loop.
				_altoPanelAlarmas = DirectCast(panelAlarmas.Controls.Item(i), ctrlAlarmaModif).Height + 2
				Exit For
			End If
		Next

		' Runs after the editors have been added, so their text boxes are reached.
		AñadirManejadoresClicSeleccionarTexto_Recursivo(panelAlarmas)
	End Sub

End Class
