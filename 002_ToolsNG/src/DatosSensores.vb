' Aggregates the per-sensor weight readings of a device into totals, averages, extremes and
' spread, and uses them to judge whether the load is evenly shared between sensors. Calcular walks
' the device's sensors once and fills a new instance whose properties start at neutral values:
' zero sums, Single.MinValue maxima and Single.MaxValue minima. It then derives averages and
' deviation percentages from those sums and extremes. ComprobarTensionCables takes an instance
' produced by Calcular together with the same device. CalcularPesoNeto works on its own, dividing
' the weighing module's overall weight by the number of sensors whose state is Ok.
Imports ProtocoloNG
Imports ProtocoloNG.Dispositivos

Public Class DatosSensores

	''' <summary>
	''' Weight magnitude at or below which totals get no deviation calculation; in the cable check,
	''' only sensors above it bring the deviation limit into play.
	''' </summary>
	Private Const UMBRAL_PESO As Single = 10

	''' <summary>
	''' Chooses whether ComprobarTensionCables uses the net or the gross figures.
	''' </summary>
	Public Enum EDatoMostrado As Integer
		PesoNeto = 0
		PesoBruto
	End Enum

	Private peso_bruto_maximo_abs As Integer = Integer.MinValue
	''' <summary>
	''' Net reading with the largest magnitude, sign kept; Integer.MinValue means none has been seen
	''' yet, and storing it as Integer rounds the reading.
	''' </summary>
	Private peso_neto_maximo_abs As Integer = Integer.MinValue



	''' <summary>
	''' True once Calcular has moved both maxima off their Single.MinValue start, which needs at
	''' least one valid gross and one valid net reading.
	''' </summary>
	Public ReadOnly Property DatosMaximosObtenidos() As Boolean
		Get
			Return (Not Me.Peso_bruto_maximo = Single.MinValue) And (Not Me.Peso_neto_maximo = Single.MinValue)
		End Get
	End Property

	''' <summary>
	''' The ByRef outputs are written only when the module has received both the current and the
	''' uncompensated weight; otherwise they keep the caller's values. Example: a weight of 1000
	''' with 4 Ok sensors gives a total of 1000 and a mean of 250.
	''' </summary>
	Public Shared Sub CalcularPesoNeto(ByRef pesoTotalNeto As Single, ByRef pesoMedioNeto As Single, ByRef disp As Dispositivo, ByVal pesoSinCompensacion As Boolean)
		Dim pesoNeto As Integer
		' Por si no está fijada la matriz de capacidad de carga (Comprobamos si se ha cargado el dato de usuario)
		If (disp.ValorRecibido(disp.ModuloPesaje, Comando.Pesaje.cPESAJE_PESO_ACTUAL.ToString) AndAlso disp.ValorRecibido(disp.ModuloPesaje, Comando.Pesaje.cPESAJE_SIN_COMP.ToString)) Then
			pesoNeto = Integer.MinValue
			' Incluimos únicamente los sensores que estén encendidos
			If (pesoSinCompensacion) Then
				pesoNeto = CInt(Math.Round(disp.ModuloPesaje.cPESAJE_SIN_COMP))
			Else
				pesoNeto = CInt(Math.Round(disp.ModuloPesaje.cPESAJE_PESO_ACTUAL))
			End If
			Dim numSensoresActivos As Integer = disp.Sensores.LongCount(Function(p) p.cPESAJE_ESTADO_SENSOR = Sensor.EstadoSensor.Ok)

			' A zero weight or no Ok sensors gives a mean of 0 rather than dividing.
			If (numSensoresActivos > 0) And (Not pesoNeto = 0) Then
				pesoMedioNeto = pesoNeto / numSensoresActivos
			Else
				pesoMedioNeto = 0
			End If
			pesoTotalNeto = pesoNeto
		End If

	End Sub

	''' <summary>
	''' Only sensors in state Ok contribute, and a reading equal to Single.MinValue counts as
	''' absent. Gross and net readings are counted separately, so a sensor can add to one set and
	''' not the other.
	''' </summary>
	Public Shared Function Calcular(ByVal disp As Dispositivo) As DatosSensores
		'Calculamos los valores mostrados en pantalla
		Dim retorno As New DatosSensores
		Dim desv_peso_max_neto = Integer.MinValue
		For i As Integer = 0 To disp.Sensores.Count - 1
			If disp.Sensores(i).cPESAJE_ESTADO_SENSOR = Sensor.EstadoSensor.Ok Then
				If (Not disp.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES = Single.MinValue) Then


					retorno.Bruto_Sensores_OK += 1
					retorno.Peso_bruto += disp.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES
					' Only readings below -5 raise the negative flag, so small negatives near zero
					' are tolerated.
					If (disp.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES < -5.0F) Then retorno.Peso_bruto_valor_negativo = True
					If (retorno.Peso_bruto_maximo < disp.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES) Then retorno.Peso_bruto_maximo = disp.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES
					desv_peso_max_neto = retorno.Peso_bruto_medio - Math.Abs(disp.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES)
					If (retorno.Peso_bruto_minimo > disp.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES) Then retorno.Peso_bruto_minimo = disp.Sensores(i).cPESAJE_PESO_BRUTO_SENSORES

				End If
				If (Not disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES = Single.MinValue) Then
					retorno.Neto_Sensores_OK += 1
					retorno.Peso_neto += disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES
					If (disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES < -5.0F) Then retorno.Peso_neto_valor_negativo = True


					If (retorno.Peso_neto_maximo < disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES) Then retorno.Peso_neto_maximo = disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES
					Try


						Dim esFinito As Boolean = Not Single.IsInfinity(disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES)
						' Infinite readings are skipped; the first finite reading is always taken,
						' and later ones replace it only when their magnitude is larger.
						If ((retorno.peso_neto_maximo_abs = Integer.MinValue) OrElse (Math.Abs(retorno.peso_neto_maximo_abs) < Math.Abs(disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES))) AndAlso esFinito Then
							retorno.peso_neto_maximo_abs = disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES
						End If
					Catch ex As Exception
						Debugger.Break()
					End Try

					If (retorno.Peso_neto_minimo > disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES) Then retorno.Peso_neto_minimo = disp.Sensores(i).cPESAJE_PESO_NETO_SENSORES
				End If
			End If
		Next
		' Averages are set only when at least one reading counted; otherwise they stay 0.
		If retorno.Neto_Sensores_OK > 0 Then retorno.Peso_neto_medio = retorno.Peso_neto / retorno.Neto_Sensores_OK
		If retorno.Bruto_Sensores_OK > 0 Then retorno.Peso_bruto_medio = retorno.Peso_bruto / retorno.Bruto_Sensores_OK


		' Deviation is the larger distance of the maximum or the minimum from the mean. Example:
		' readings 90, 100 and 110 give a total of 300, which is above the threshold, a mean of
		' 100, a deviation of 10 and a percentage of 10.00.
		If Math.Abs(retorno.Peso_bruto) > UMBRAL_PESO Then
			retorno.Peso_bruto_desviacion_valor = If(Math.Abs(retorno.Peso_bruto_maximo - retorno.Peso_bruto_medio) > Math.Abs(retorno.Peso_bruto_minimo - retorno.Peso_bruto_medio), Math.Abs(retorno.Peso_bruto_maximo - retorno.Peso_bruto_medio), Math.Abs(retorno.Peso_bruto_minimo - retorno.Peso_bruto_medio))
			retorno.Peso_bruto_desviacion_porcentaje = Math.Round((retorno.Peso_bruto_desviacion_valor * 100 / retorno.Peso_bruto_medio), 2) 'tanto por cien con 2 decimales
		End If

		If Math.Abs(retorno.Peso_neto) > UMBRAL_PESO Then
			retorno.Peso_neto_desviacion_valor = If(Math.Abs(retorno.Peso_neto_maximo - retorno.Peso_neto_medio) > Math.Abs(retorno.Peso_neto_minimo - retorno.Peso_neto_medio), Math.Abs(retorno.Peso_neto_maximo - retorno.Peso_neto_medio), Math.Abs(retorno.Peso_neto_minimo - retorno.Peso_neto_medio))
			retorno.Peso_neto_desviacion_porcentaje = Math.Round((retorno.Peso_neto_desviacion_valor * 100 / retorno.Peso_neto_medio), 2) 'tanto por cien con 2 decimales
		End If

		Return retorno

	End Function

	''' <param name="desvPermitida">En tanto por cien (p.e. "hasta un 5% de diferencia")</param>
	Public Shared Function ComprobarTensionCables(ByRef disp As Dispositivo, ByVal datoMostrado As DatosSensores.EDatoMostrado, ByVal desvPermitida As Single, ByVal datosSensores As DatosSensores) As Boolean
		' Without computed data the check passes.
		If IsNothing(datosSensores) Then Return True
		' With a single sensor there is nothing to compare, so only its state decides.
		If disp.Sensores.Count = 1 Then Return (disp.Sensores(0).cPESAJE_ESTADO_SENSOR = Sensor.EstadoSensor.Ok)

		' Every sensor must have supplied a valid reading of the chosen kind.
		Dim tens_OK As Boolean = (disp.Sensores.Count = If(datoMostrado = EDatoMostrado.PesoBruto, datosSensores.Bruto_Sensores_OK, datosSensores.Neto_Sensores_OK))
		' ¿Hay sensores en negativo? Si los hay, la comprobación de tensión de cables está invalidada por este motivo
		Dim hay_sensores_nega As Boolean = False
		If (datoMostrado = EDatoMostrado.PesoBruto) Then
			hay_sensores_nega = disp.Sensores.Any(Function(p) Math.Abs(p.cPESAJE_PESO_BRUTO_SENSORES) > UMBRAL_PESO)
		Else
			hay_sensores_nega = disp.Sensores.Any(Function(p) Math.Abs(p.cPESAJE_PESO_NETO_SENSORES) > UMBRAL_PESO)
		End If
		' The deviation limit applies only when some sensor's reading exceeds UMBRAL_PESO in
		' magnitude. Example: with desvPermitida 5 and a deviation of 10.00%, the check fails.
		Dim desv_OK As Boolean = (Not hay_sensores_nega) Or (desvPermitida >= Math.Abs(If(datoMostrado = EDatoMostrado.PesoBruto, datosSensores.Peso_bruto_desviacion_porcentaje, datosSensores.Peso_neto_desviacion_porcentaje)))

		Return (tens_OK And desv_OK)
	End Function

	Public Property Peso_neto_medio() As Single = 0
	Public Property Peso_neto() As Single = 0
	''' <summary>
	''' The maximum starts at Single.MinValue, so it stays there until a valid reading is found.
	''' </summary>
	Public Property Peso_neto_maximo() As Single = Single.MinValue
	''' <summary>
	''' The minimum starts at Single.MaxValue, so the first valid reading replaces it.
	''' </summary>
	Public Property Peso_neto_minimo() As Single = Single.MaxValue
	Public Property Peso_neto_desviacion_valor() As Single = 0
	Public Property Peso_neto_desviacion_porcentaje() As Single = 0
	Public Property Peso_neto_valor_negativo() As Boolean = False


	Public Property Peso_bruto() As Single = 0
	Public Property Peso_bruto_medio() As Single = 0
	Public Property Peso_bruto_maximo() As Single = Single.MinValue
	Public Property Peso_bruto_minimo() As Single = Single.MaxValue
	Public Property Peso_bruto_desviacion_porcentaje() As Single = 0
	Public Property Peso_bruto_desviacion_valor() As Single = 0
	Public Property Peso_bruto_valor_negativo() As Boolean = False


	''' <summary>
	''' Number of sensors that supplied a valid net or gross reading, set by Calcular and used as
	''' divisors for the averages.
	''' </summary>
	Public Property Neto_Sensores_OK() As Integer = 0
	Public Property Bruto_Sensores_OK() As Integer = 0


End Class
