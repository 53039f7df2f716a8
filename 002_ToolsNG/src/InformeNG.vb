' Builds an installation report for a connected device as HTML and turns it into a PDF by running
' an external converter executable. GenerarInformePDF writes an embedded footer and a temporary
' HTML file into the report folder, runs the converter through Shell, deletes both files and
' raises InformeGenerado with the output path and a success flag. The HTML is built by string
' concatenation. GenerarInformeHTML stores the device and the tension options in module fields,
' and the Generar* and Obtener* helpers read those fields instead of taking parameters, so the
' fields must be set first. Labels come from Traducciones.Glob and installation details from
' DatosInstalacion.
Imports System.IO
Imports System.Threading
Imports System.Reflection
Imports ProtocoloNG

''' <summary>
''' Because this is a Module, its fields are shared by every caller. A report in progress uses the
''' device and tension options stored by the most recent call.
''' </summary>
Module InformeNG


    ''' <summary>
    ''' Device whose configuration is rendered. It is assigned in GenerarInformePDF and again in
    ''' GenerarInformeHTML, and almost every helper dereferences it directly.
    ''' </summary>
    Private _dispositivo As ProtocoloNG.Dispositivos.Dispositivo = Nothing
    ''' <summary>
    ''' Tension options shown in the tension section. They are set only through GenerarInformeHTML
    ''' and read only by GenerarInfomeTension.
    ''' </summary>
    Private _opcionesTension As IESensores

    ''' <summary>
    ''' Raised once per call that passes the argument check in GenerarInformePDF. The event carries
    ''' True after the converter has exited and the temporary files are deleted, or False when any
    ''' exception reaches the outer Catch.
    ''' </summary>
    Public Event InformeGenerado(ByVal [file] As String, ByVal correcto As Boolean)

    ''' <summary>
    ''' Expects exactly three arguments in order: the device, the output PDF path and the IESensores
    ''' tension options. Any other count, or Nothing, makes the call return without doing any work
    ''' and without raising InformeGenerado. A cast failure on any argument throws inside the Try,
    ''' so it is reported as InformeGenerado False.
    ''' </summary>
    Sub GenerarInformePDF(ByVal ParamArray objects As Object())

        ' Sets this thread's UI culture to the culture chosen in Idioma so that resource lookups
        ' made while building the report use that culture.
        Thread.CurrentThread.CurrentUICulture = Idioma.CulturaActual

        ' Holds an empty string until the second argument is read. A failure before then raises
        ' InformeGenerado with an empty path.
        Dim [file] = String.Empty

        Try

            If Not IsNothing(objects) AndAlso objects.Length = 3 Then 'dispositivo, file, opstensiones
                _dispositivo = CType(objects(0), Dispositivos.Dispositivo)
                [file] = CType(objects(1), String)
                Dim opstensiones As IESensores = CType(objects(2), IESensores)

                ' The footer has to exist as a real file because the converter receives it by path
                ' on its command line. File.Create overwrites any earlier footer and throws if the
                ' report folder is missing, and that exception goes to the outer Catch.
                Dim pathToFooterHtml = Path.Combine(Application.StartupPath, "report", "footer.html")
                Dim fsfooterHTML = System.IO.File.Create(pathToFooterHtml)

                Dim assembly As Assembly = Assembly.GetExecutingAssembly()
                ' The footer is read from the embedded resource ToolsNG.footer.html and written
                ' back with Encoding.Default. Reading and writing with the same encoding keeps the
                ' bytes consistent on disk.
                Dim streamReader2 = New StreamReader(assembly.GetManifestResourceStream("ToolsNG.footer.html"), System.Text.Encoding.Default)

                Dim begin = System.Text.Encoding.Default.GetBytes(streamReader2.ReadToEnd)
                fsfooterHTML.Write(begin, 0, begin.Length)
                fsfooterHTML.Close()

                ' Command prefix: the converter path in quotes, then the top and bottom margin
                ' options, then --footer-html with the footer path in quotes. It ends in a space
                ' so that the input and output arguments can be appended directly.
                Dim pdflibPath = """" & Path.Combine(Application.StartupPath, "report", "pdflib", "wkhtmltopdf.exe") & """ -T 5mm -B 10mm --footer-html """ & pathToFooterHtml & """ "

                ' The temporary HTML file has a fixed name in the report folder, so each run
                ' overwrites the file from the previous run. The stream is closed before the
                ' converter starts so that the whole document is flushed to disk.
                Dim tmpFileHTML = Path.Combine(Application.StartupPath, "report", "tmp.html")
                Dim fsHtml = System.IO.File.Create(tmpFileHTML)
                GenerarInformeHTML(_dispositivo, fsHtml, opstensiones)
                fsHtml.Close()

                Dim call2shell = pdflibPath & """" & New Uri(tmpFileHTML).AbsoluteUri & """ """ & [file] & """"

                ' Wait=True blocks until the converter process exits, which is why the deletions
                ' that follow can remove files the converter was still reading. AppWinStyle.Hide
                ' keeps its console window hidden.
                Shell(call2shell, AppWinStyle.Hide, True)

                ' These deletions are reached only when every earlier step succeeded. An exception
                ' jumps straight to the Catch and leaves both temporary files in place.
                System.IO.File.Delete(tmpFileHTML)
                System.IO.File.Delete(pathToFooterHtml)

                RaiseEvent InformeGenerado([file], True)
            End If

        Catch ex As Exception
            ' The failure is reported to subscribers first and then logged. StackFrame(1, True)
            ' records the caller's frame, with file and line information when debug symbols are
            ' available.
            RaiseEvent InformeGenerado([file], False)
            Logger.Añadir(Logger.TipoMensaje.LERROR, "GenerarInformePDF: " & ex.Message, ex, New StackFrame(1, True))
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the text for the suspension entry. When the API menu is exactly 103, the result is
    ''' the fixed text "1:1" unless the device has cables and its sensor type is neither candybar
    ''' nor candybardual. For example, API 103 with PoseeCables False returns "1:1". API 103 with
    ''' cables and some other sensor type falls through to the device's own cSUSPENSION_toString,
    ''' which is also the result for every other API value.
    ''' </summary>
    Private Function ObtenerSuspensionPorApi() As String
        If _dispositivo.ModuloInfo.cINFO_API_MENU = 103 Then
            ' Not binds tighter than And here, so each comparison is negated on its own. The value
            ' is True only when PoseeCables holds and the sensor type matches neither candybar
            ' variant.
            Dim isDualMaster = _dispositivo.PoseeCables And Not _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS = Dispositivos.ModuloPesaje.TipoDeSensorEnum.candybar And Not _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS = Dispositivos.ModuloPesaje.TipoDeSensorEnum.candybardual
            If Not isDualMaster Then
                Return "1:1"
            End If
        End If

        Return _dispositivo.ModuloPesaje.cSUSPENSION_toString
    End Function

    ''' <summary>
    ''' Genera un archivo de html con la configuracion del ascensor
    ''' </summary>
    ''' <param name="file">Ruta del archivo donde almacenar la configuración, Importante (La codificación del archivo debe ser UTF8)</param>
    Private Sub GenerarInformeHTML(ByVal dispositivo As ProtocoloNG.Dispositivos.Dispositivo, ByRef file As FileStream, Optional tension As IESensores = Nothing)

        ' Throwing here is how an unusable stream is reported. The exception goes to
        ' GenerarInformePDF's Catch, which raises InformeGenerado False.
        If IsNothing(file) OrElse Not file.CanWrite Then
            Throw New Exception
        End If

        ' The device and tension options must be stored before GenerarHTML runs, because every
        ' section builder reads these module fields instead of taking parameters.
        _dispositivo = dispositivo
        _opcionesTension = tension

        ' The bytes use Encoding.Default, and GenerarHEAD declares that same encoding's WebName in
        ' the meta charset. The text is therefore decoded with the encoding it was written in.
        Dim html = System.Text.Encoding.Default.GetBytes(GenerarHTML())
        file.Write(html, 0, html.Length)
    End Sub

    ''' <summary>
    ''' Assembles the full document in a fixed order: doctype, html, head, body, closing html. The
    ''' helpers return fragments and never write to the stream themselves.
    ''' </summary>
    Private Function GenerarHTML() As String
        Dim strHTML = String.Empty

        strHTML &= "<!DOCTYPE html>"
        strHTML &= "<html>"

        strHTML &= GenerarHEAD()
        strHTML &= GenerarBODY()

        strHTML &= "</html>"

        Return strHTML
    End Function

    ''' <summary>
    ''' Inlines the embedded stylesheet ToolsNG.InformeStyle.css so that the HTML file needs no
    ''' separate CSS file beside it. That resource is read with StreamReader's default encoding
    ''' detection, while the footer is read with Encoding.Default.
    ''' </summary>
    Private Function GenerarHEAD() As String
        Dim strHTML = String.Empty

        strHTML &= "<head><title>Tools NG</title><meta charset=""" & System.Text.Encoding.Default.WebName & """>"
        strHTML &= "<style type=""text/css"">"
        Dim assembly As Assembly = Assembly.GetExecutingAssembly()
        Dim streamReader2 = New StreamReader(assembly.GetManifestResourceStream("ToolsNG.InformeStyle.css"))
        strHTML &= streamReader2.ReadToEnd
        strHTML &= "</style></head>"

        Return strHTML
    End Function

    ''' <summary>
    ''' Fixes the page order of the report. Page one holds a header, the installation description
    ''' and the errors and warnings, plus the tension section when the API family is 103. Page two
    ''' holds a header with the paginados class and the full configuration.
    ''' </summary>
    Private Function GenerarBODY() As String
        Dim strHTML = String.Empty

        strHTML &= "<body>"

        strHTML &= GenerarEncabezado(True)
        strHTML &= GenerarDescripcion()
        strHTML &= GenerarErroresYAdv()
        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 103 Then
            strHTML &= GenerarInfomeTension()
        End If

        ' Everything after this empty paragraph forms the second part of the report. Where the
        ' page actually splits depends on how the embedded stylesheet styles the saltodepagina
        ' class.
        strHTML &= GenerarSaltoPagina()

        strHTML &= GenerarEncabezado(False)
        strHTML &= GenerarConfiguracionCompleta()

        strHTML &= "</body>"

        Return strHTML
    End Function

    ''' <summary>
    ''' Builds the header block. firstPage only switches the opening tag between a plain header and
    ''' one with the paginados class; the content is identical in both cases.
    ''' </summary>
    Private Function GenerarEncabezado(Optional ByVal firstPage As Boolean = False) As String
        Dim strHTML = String.Empty

        If firstPage Then
            strHTML &= "<header>"
        Else
            strHTML &= "<header class=""paginados"">"
        End If

        ' The logo setting is combined with the application folder into an absolute local path, so
        ' the converter loads the image from disk.
        strHTML &= "<img src=""" & Path.Combine(Application.StartupPath, My.Settings.Empresa_Logo) & """/>"
        strHTML &= "<h2>" &
        My.Settings.Empresa_Nombre & "<br/>" &
        My.Settings.Empresa_Direccion & "<br/>" &
        My.Settings.Empresa_Telefono & " - " & My.Settings.Empresa_Fax & "<br/>" &
        My.Settings.Empresa_Web & " - " & My.Settings.Empresa_Email &
        "</h2>"

        ' The timestamp is taken on each call, so the two headers in one report show the moment
        ' each one was built, in dd/MM/yyyy HH:mm:ss form, and can differ by a second.
        strHTML &= "<h1>" & Traducciones.Glob.informe_instalacion & " - " & DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss") & "</h1>"
        strHTML &= "</header>"

        Return strHTML
    End Function

    ''' <summary>
    ''' Writes the installation data from DatosInstalacion as a two-column table of label and value.
    ''' </summary>
    Private Function GenerarDescripcion() As String
        Dim strHTML = String.Empty

        strHTML &= "<div id=""Descripcion"" class=""contenedor"">"
        strHTML &= "<h3>" & Traducciones.Glob.descripcion_ascensor & "</h3><table>"
        strHTML &= "<tr><td>" & Traducciones.Glob.direccion & ": </td><td>" & DatosInstalacion.Direccion & "</td></tr>"
        strHTML &= "<tr><td>" & Traducciones.Glob.id_ascensor & ": </td><td>" & DatosInstalacion.IdAscensor & "</td></tr>"
        strHTML &= "<tr><td>" & Traducciones.Glob.contacto & ": </td><td>" & DatosInstalacion.Contacto & "</td></tr>"
        strHTML &= "<tr><td>" & Traducciones.Glob.ciudad & ": </td><td>" & DatosInstalacion.Ciudad & "</td></tr>"
        strHTML &= "<tr><td>" & Traducciones.Glob.peso_cabina & ": </td><td>" & DatosInstalacion.PesoDeCabina & "</td></tr>"
        strHTML &= "<tr><td>" & Traducciones.Glob.tipo_sensor & ": </td><td>" & DatosInstalacion.TipoSensor & "</td></tr>"
        strHTML &= "<tr><td>" & Traducciones.Glob.carga_servicio & ": </td><td>" & DatosInstalacion.PesoDeCarga & "</td></tr>"
        ' API family 107 relabels the same two data fields, NumeroCables and DiametroCable, with
        ' the belt count and belt width labels. Every other family keeps the cable labels.
        If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
            strHTML &= "<tr><td>" & Traducciones.Glob.Belt_num & ": </td><td>" & DatosInstalacion.NumeroCables & "</td></tr>"
            strHTML &= "<tr><td>" & Traducciones.Glob.Belt_width & ": </td><td>" & DatosInstalacion.DiametroCable & "</td></tr>"
        Else
            strHTML &= "<tr><td>" & Traducciones.Glob.numero_cables & ": </td><td>" & DatosInstalacion.NumeroCables & "</td></tr>"
            strHTML &= "<tr><td>" & Traducciones.Glob.diametro_cable & ": </td><td>" & DatosInstalacion.DiametroCable & "</td></tr>"
        End If
        
        strHTML &= "<tr><td>" & Traducciones.Glob.montador & ": </td><td>" & DatosInstalacion.Montador & "</td></tr>"
        strHTML &= "<tr><td>" & Traducciones.Glob.observaciones & ": </td><td>" & DatosInstalacion.Observaciones & "</td></tr>"
        strHTML &= "</table></div>"

        Return strHTML
    End Function

    ''' <summary>
    ''' Both lists fall back to the translated "none" text. Errors are listed only when a device is
    ''' set and ExistenErrores is True.
    ''' </summary>
    Private Function GenerarErroresYAdv() As String
        Dim strHTML = String.Empty

        strHTML &= "<div id=""Error"" class=""contenedor"">"
        strHTML &= "<h3>" & Traducciones.Glob.errores_y_advertencias & "</h3>"
        strHTML &= "<p class=""titulo"">" & Traducciones.Glob.errores & "</p>"

        If Not IsNothing(_dispositivo) AndAlso _dispositivo.ModuloInfo.ExistenErrores Then
            strHTML &= "<p class=""texto"" id=""Error Texto"">" & ObtenerStrErrores() & "</p>"
        Else
            strHTML &= "<p class=""texto"" id=""Error Texto"">" & Traducciones.Glob.sin_errores & "</p>"
        End If

        strHTML &= "<p class=""titulo"">" & Traducciones.Glob.advertencias & "</p>"
        ' ObtenerStrAdvertencias skips warning flags that have no description. It can therefore
        ' return blank even when ExistenAdvertencias is True, and in that case the "no warnings"
        ' text is shown.
        Dim strAdvertencias = ObtenerStrAdvertencias()
        If Not IsNothing(_dispositivo) AndAlso _dispositivo.ModuloInfo.ExistenAdvertencias AndAlso Not String.IsNullOrWhiteSpace(strAdvertencias) Then
            strHTML &= "<p class=""texto"" id=""Error Texto"">" & strAdvertencias & "</p>"
        Else
            strHTML &= "<p class=""texto"" id=""Error Texto"">" & Traducciones.Glob.sin_advertencias & "</p>"
        End If

        strHTML &= "</div>"

        Return strHTML
    End Function

    ''' <summary>
    ''' Renders the cable tension summary. It returns an empty string unless both the device and the
    ''' tension options are set and the API family is 103.
    ''' </summary>
    Private Function GenerarInfomeTension() As String
        Dim strHTML = String.Empty


        ' Single.MinValue marks a deviation that is not available, and it prints as "-". Any other
        ' value is formatted with DarFormatoADecimalesConPunto using 2.
        Dim strTension = "-"
        If Not _opcionesTension.DesviacionMaxima = Single.MinValue Then
            strTension = MetodosAuxiliares.DarFormatoADecimalesConPunto(_opcionesTension.DesviacionMaxima, 2)
        End If
        Dim Unidades = String.Empty
        Dim strCabinPeso As String

        ' The plain And evaluates both IsNothing checks. AndAlso then skips the family comparison
        ' when either check is False.
        If Not IsNothing(_dispositivo) And Not IsNothing(_opcionesTension) AndAlso _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = "103" Then

            strHTML &= "<div id=""Tension"" class=""contenedor""><h3>" & Traducciones.Glob.informe_tension_cables & "</h3>"

            If _opcionesTension.IsTensionCablesCorrecta Then
                strHTML &= "<p>" & Traducciones.Glob.tension_cables_correcta & "</p>"
            Else
                strHTML &= "<p>" & Traducciones.Glob.tension_cables_incorrecta & "</p>"
            End If


            ' ImagenGrafico is written into the src attribute unchanged, so it must already be a
            ' location the converter can load.
            strHTML &= "<img src=""" & _opcionesTension.ImagenGrafico & """/>"

            strHTML &= "<table>"

            Unidades = String.Empty
            ' And binds tighter than Or, so this reads as PesoNeto, or PesoBruto with an API menu
            ' other than 10308. PesoNeto therefore always takes the net branch, and PesoBruto
            ' takes it only when the API menu is not 10308.
            Dim EsHoldNetoTension = _opcionesTension.DatoMostrado = DatosSensores.EDatoMostrado.PesoNeto.ToString Or _opcionesTension.DatoMostrado = DatosSensores.EDatoMostrado.PesoBruto.ToString And Not _dispositivo.ModuloInfo.cINFO_API_MENU = 10308

            If EsHoldNetoTension Then

                ' Math.Round to two places followed by concatenation, which uses the current
                ' culture's number format. For example, 1234.567 prints as 1234.57 followed by the
                ' unit text.
                strCabinPeso = Math.Round(_opcionesTension.PesoTotal, 2) & " " & _dispositivo.ModuloPesaje.cUNIDADES_toString
                strHTML &= "<tr><td>" & Traducciones.Glob.peso_neto_total & ": </td><td>" & strCabinPeso & "</td>"
                strCabinPeso = Math.Round(_opcionesTension.PesoMedio, 2) & " " & _dispositivo.ModuloPesaje.cUNIDADES_toString
                strHTML &= "<td>" & Traducciones.Glob.peso_medio & ": </td><td>" & strCabinPeso & "</td></tr>"
                ' In the net branch the % sign is added only for a finite deviation. The gross
                ' branch below always appends %.
                If Not Single.IsInfinity(_opcionesTension.DesviacionMaxima) Then
                    Unidades = "%"
                End If
                strHTML &= "<tr><td>" & Traducciones.Glob.maxima_desviacion & ": </td><td>" & strTension & " " & Unidades & "</td>"
                strHTML &= "<td>" & Traducciones.Glob.desviacion_permitida & ": </td><td>" & _opcionesTension.DesviacionPermitida & " %</td></tr>"
                strHTML &= "<tr><td>" & Traducciones.Glob.tipo_tension & ": </td><td>" & Traducciones.Glob.peso_neto & "</td><td></td><td></td></tr>"
            Else

                strCabinPeso = Math.Round(_opcionesTension.PesoTotal, 2) & " " & _dispositivo.ModuloPesaje.cUNIDADES_toString
                strHTML &= "<tr><td>" & Traducciones.Glob.peso_bruto_total & ": </td><td>" & strCabinPeso & "</td>"
                strCabinPeso = Math.Round(_opcionesTension.PesoMedio, 2) & " " & _dispositivo.ModuloPesaje.cUNIDADES_toString
                strHTML &= "<td>" & Traducciones.Glob.peso_bruto_medio & ": </td><td>" & strCabinPeso & "</td></tr>"
                strHTML &= "<tr><td>" & Traducciones.Glob.maxima_desviacion & ": </td><td>" & strTension & " %</td>"
                strHTML &= "<td>" & Traducciones.Glob.desviacion_permitida & ": </td><td>" & _opcionesTension.DesviacionPermitida & " %</td></tr>"
                strHTML &= "<tr><td>" & Traducciones.Glob.tipo_tension & ": </td><td>" & Traducciones.Glob.peso_bruto & "</td><td></td><td></td></tr>"
            End If

            strHTML &= "</table></div>"
        End If

        Return strHTML
    End Function

    ''' <summary>
    ''' Returns only the empty marker paragraph; any page split comes from the stylesheet.
    ''' </summary>
    Private Function GenerarSaltoPagina() As String

        Return "<p class=""saltodepagina""></p>"
    End Function

    ''' <summary>
    ''' Lays out the configuration cells in a two-column table. numeroDeColumnas is tested before it
    ''' is incremented: a row break is emitted after a cell when the counter is even. For example,
    ''' the counter becomes 1 before the info cell, stays unbroken after it and becomes 2. The calib
    ''' cell then closes the row because 2 Mod 2 = 0, and the counter becomes 3. Any exception shows
    ''' a message box and logs, and the markup gathered up to that point is still returned.
    ''' </summary>
    Private Function GenerarConfiguracionCompleta() As String

        Dim strHTML = String.Empty
        Try

            Dim numeroDeColumnas = 0


            ' Every entry follows the same list pattern: translated label, a fixed short code in
            ' the equipo item, this "=" separator item, then the value.
            Dim separador = "<li class=""signo"">=</li>"

            If Not IsNothing(_dispositivo) Then

                strHTML &= "<div id=""configuracion"" class=""contenedor""><h3>" & Traducciones.Glob.configuracion_completa & " - " & _dispositivo.ObtenerModeloPorApi & "</h3><table>"

                numeroDeColumnas += 1

                strHTML &= "<tr><td><ul><p>info (" & Traducciones.Glob.informacion_general_dispositivo & ")</p>"

                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.direccion_red & ": </li><li class=""equipo"">add</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloInfo.cINFO_DIR_COM & "</li>"
                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.id_dispositivo & ": </li><li class=""equipo"">idnun</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloInfo.cINFO_SERIAL_NUMBER & "</li>"
                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.modelo & ": </li><li class=""equipo"">equip</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloInfo.cINFO_ETIQUETA & "</li>"
                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.version_sw & ": </li><li class=""equipo"">ver</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloInfo.cINFO_FIRMWARE_VER_toString & "</li>"
                ' ValorRecibido is called with the module and the command's enum name as text.
                ' When it returns False, the entry prints "--" instead of the stored value.
                If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_HARDWARE_VER.ToString) Then
                    ' Any comma in the version text becomes a dot, so cultures with a decimal
                    ' comma still print a version such as 1.2.
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.version_hw & ": </li><li class=""equipo"">v_har</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloInfo.cINFO_HARDWARE_VER.ToString.Replace(",", ".") & "</li>"
                Else
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.version_hw & ": </li><li class=""equipo"">v_har</li>" & separador & "<li class=""valor"">--</li>"
                End If
                If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_API_MENU.ToString) Then
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.version_api & ": </li><li class=""equipo"">api</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloInfo.cINFO_API_MENU & "</li>"
                Else
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.version_api & ": </li><li class=""equipo"">api</li>" & separador & "<li class=""valor"">--</li>"
                End If

                If _dispositivo.ValorRecibido(_dispositivo.ModuloInfo, ProtocoloNG.Comando.Info.cINFO_POWER_VOLT.ToString) Then
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.voltaje & ": </li><li class=""equipo"">volt</li>" & separador & "<li class=""valor"">" & MetodosAuxiliares.DarFormatoADecimalesConPunto(_dispositivo.ModuloInfo.cINFO_POWER_VOLT, 2) & "</li>"
                Else
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.voltaje & ": </li><li class=""equipo"">volt</li>" & separador & "<li class=""valor"">--</li>"
                End If

                If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_FRE_PESO_ACT.ToString) Then
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.frecuencia_refresco_peso & ": </li><li class=""equipo"">l_fre</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloPesaje.cPESAJE_FRE_PESO_ACT & "</li>"
                Else
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.frecuencia_refresco_peso & ": </li><li class=""equipo"">l_fre</li>" & separador & "<li class=""valor"">--</li>"
                End If
                ' API family 107 adds the switch-off time entry to the info cell.
                If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.Tiempo_apagado & ": </li><li class=""equipo"">volt</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloInfo.cINFO_TIEMPO_APAGADO & "</li>"
                End If

                strHTML &= "<li class=""grupo"">reset (" & Traducciones.Glob.menu_reset & ")</li>"
                ' The reset entry prints the translated yes or no from ResetRealizado. It has no
                ' "--" fallback.
                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.reset_estandar & ": </li><li class=""equipo"">rstd</li>" & separador & "<li class=""valor"">" & If(_dispositivo.ModuloReset.ResetRealizado, Traducciones.Glob.si, Traducciones.Glob.no) & "</li>"

                strHTML &= "</ul></td>"

                If numeroDeColumnas Mod 2 = 0 Then
                    strHTML &= "</tr><tr>"
                End If
                numeroDeColumnas += 1

                strHTML &= "<td><ul><p>calib (" & Traducciones.Glob.configuracion_sensor & ")</p>"

                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.unidad_medida & ": </li><li class=""equipo"">units</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloPesaje.cUNIDADES_toString & "</li>"
                ' The suspension text comes from ObtenerSuspensionPorApi rather than straight from
                ' the weighing module.
                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.tipo_suspension & ": </li><li class=""equipo"">suspe</li>" & separador & "<li class=""valor"">" & ObtenerSuspensionPorApi() & "</li>"
                If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_N_SENSORES.ToString) Then
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.numero_sensores & ": </li><li class=""equipo"">nsen</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES & "</li>"
                Else
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.numero_sensores & ": </li><li class=""equipo"">nsen</li>" & separador & "<li class=""valor"">--</li>"
                End If
                If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_CERO.ToString) Then
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.cuenta_atras_cero & ": </li><li class=""equipo"">zero</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloPesaje.cPESAJE_CERO & "</li>"
                Else
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.cuenta_atras_cero & ": </li><li class=""equipo"">zero</li>" & separador & "<li class=""valor"">--</li>"
                End If


                ' API menu 10308 replaces the load entry with the sensor type, the selected sensor
                ' diameter and the cabin weight. All other APIs show only the load value.
                If _dispositivo.ModuloInfo.cINFO_API_MENU = 10308 Then
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.tipo_sensor & ": </li><li class=""equipo"">type</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloPesaje.cPESAJE_TIPO_SENS_ToString & "</li>"

                    Dim diametro = _dispositivo.ModuloPesaje.ObtenerDiametroSensorSeleccionado()
                    If String.IsNullOrWhiteSpace(diametro) Then diametro = "--"
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.diametro & ": </li><li class=""equipo"">diam</li>" & separador & "<li class=""valor"">" & diametro & "</li>"

                    If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_PESO_CABINA.ToString) Then
                        ' Math.Round with 0 decimals uses banker's rounding by default, so 2.5
                        ' prints as 2 and 3.5 prints as 4.
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.peso_cabina & ": </li><li class=""equipo"">cabin</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO_CABINA, 0) & "</li>"
                    Else
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.peso_cabina & ": </li><li class=""equipo"">cabin</li>" & separador & "<li class=""valor"">--</li>"
                    End If
                Else
                    If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_PESO1.ToString) Then
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_load & ": </li><li class=""equipo"">load</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.ModuloPesaje.cPESAJE_PESO1, 0) & "</li>"
                    Else
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_load & ": </li><li class=""equipo"">load</li>" & separador & "<li class=""valor"">--</li>"
                    End If
                End If

                If _dispositivo.ValorRecibido(_dispositivo.ModuloPesaje, ProtocoloNG.Comando.Pesaje.cPESAJE_CELL.ToString) Then
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_cell & ": </li><li class=""equipo"">cell</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.ModuloPesaje.cPESAJE_CELL, 0) & "</li>"
                Else
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_cell & ": </li><li class=""equipo"">cell</li>" & separador & "<li class=""valor"">--</li>"
                End If


                Dim estados = [Enum].GetValues(GetType(Dispositivos.ModuloInfo.STAErroresEnum))
                ' Per-sensor weights appear only for API families 103 and 105. One line is written
                ' for each slot up to the maximum sensor count, not just for the sensors that are
                ' installed.
                If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 103 Or _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then
                    strHTML &= "<li class=""grupo"">psen (" & Traducciones.Glob.peso_sensores & ")</li>"
                    For i = 1 To _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES
                        ' A slot shows data only when it lies within N_SENSORES and its net weight
                        ' is not the Single.MinValue sentinel; other slots print "--". For
                        ' example, with a maximum of 4 and 2 sensors, se3 and se4 print "--".
                        If i <= _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES AndAlso Not _dispositivo.Sensores.Item(i - 1).cPESAJE_PESO_NETO_SENSORES = Single.MinValue Then
                            If _dispositivo.Sensores.Item(i - 1).cPESAJE_ESTADO_SENSOR = Dispositivos.Sensor.EstadoSensor.Ok Then
                                ' An Ok sensor whose slot lies beyond the Sensores list writes no
                                ' line at all for that slot.
                                If i <= _dispositivo.Sensores.Count Then
                                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.sensor & " " & i & " " & Traducciones.Glob.peso & ": </li><li class=""equipo"">se" & i & "</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.Sensores.Item(i - 1).cPESAJE_PESO_NETO_SENSORES).ToString & "</li>"
                                End If
                            Else
                                ' A non-Ok state prints as "Err" followed by the state's integer
                                ' value.
                                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.sensor & " " & i & " " & Traducciones.Glob.peso & ": </li><li class=""equipo"">se" & i & "</li>" & separador & "<li class=""valor"">Err" & CType(_dispositivo.Sensores.Item(i - 1).cPESAJE_ESTADO_SENSOR, Integer).ToString & "</li>"
                            End If
                        Else
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.sensor & " " & i & " " & Traducciones.Glob.peso & ": </li><li class=""equipo"">se" & i & "</li>" & separador & "<li class=""valor"">--</li>"
                        End If

                    Next
                End If

                strHTML &= "</ul></td>"

                If numeroDeColumnas Mod 2 = 0 Then
                    strHTML &= "</tr><tr>"
                End If
                numeroDeColumnas += 1

                ' API family 107 adds a belt cell. It contains one identically labelled average
                ' entry for each item in cBELT_Average_List.
                If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
                    strHTML &= "<td><ul><p>belt (" & Traducciones.Glob.Belt_Config & ")</p>"
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.Belt_width & ": </li><li class=""equipo"">width</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCinta.cBELT_Width.ToString & "</li>"
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.Belt_Time & ": </li><li class=""equipo"">time</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCinta.cBELT_Time.ToString & "</li>"
                    strHTML &= "<li class=""grupo"">avg (" & Traducciones.Glob.Belt_Average & ")</li>"
                    For i = 0 To _dispositivo.ModuloCinta.cBELT_Average_List.Count - 1
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.Belt_Average & ": </li><li class=""equipo"">avg</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCinta.cBELT_Average_List(i).ToString & "</li>"
                    Next

                    strHTML &= "</ul></td>"
                    If numeroDeColumnas Mod 2 = 0 Then
                        strHTML &= "</tr><tr>"
                    End If
                    numeroDeColumnas += 1

                End If

                ' The alarm cell lists one group per alarm, named through ObtenerNombreAlarma. A
                ' level equal to Single.MinValue prints "--".
                If _dispositivo.PoseeAlarmas Then
                    strHTML &= "<td><ul><p>alar (" & Traducciones.Glob.alarmas_menu & ")</p>"
                    For i = 1 To _dispositivo.Alarmas.Count
                        strHTML &= "<li class=""grupo"">alar" & i & " (" & MetodosAuxiliares.ObtenerNombreAlarma(_dispositivo.Alarmas(i - 1).cALARM_NOMBRE) & ")</li>"
                        If Not _dispositivo.Alarmas(i - 1).cALARM_NIVEL = Single.MinValue Then
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.nivel_alarma & ": </li><li class=""equipo"">level</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.Alarmas(i - 1).cALARM_NIVEL, 0).ToString & "</li>"
                        Else
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.nivel_alarma & ": </li><li class=""equipo"">level</li>" & separador & "<li class=""valor"">--</li>"
                        End If

                        ' The relay for alarm i is read from Reles at the same index i - 1, so
                        ' Reles is paired with Alarmas by position.
                        If _dispositivo.PoseeReles Then
                            ' Only Abierto prints as open; every other relay state prints as
                            ' closed.
                            If _dispositivo.Reles(i - 1).cIO_ESTADO_RELE_ACTUAL = Dispositivos.Rele.EstadoReleEnum.Abierto Then
                                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.estado_rele & ": </li><li class=""equipo"">rsta</li>" & separador & "<li class=""valor"">" & Traducciones.Glob.abierto & "</li>"
                            Else
                                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.estado_rele & ": </li><li class=""equipo"">rsta</li>" & separador & "<li class=""valor"">" & Traducciones.Glob.cerrado & "</li>"
                            End If
                        End If
                    Next

                    strHTML &= "</ul></td>"

                    If numeroDeColumnas Mod 2 = 0 Then
                        strHTML &= "</tr><tr>"
                    End If
                    numeroDeColumnas += 1
                End If

                ' The chain cell always shows the compensation mode and the chain weight. The
                ' hardware-only entries appear only when PoseeCadenaHW is True.
                If _dispositivo.PoseeModuloCadena Then
                    Dim strDelay1 = "-"
                    Dim strDelay2 = "-"
                    strHTML &= "<td><ul><p>chain (" & Traducciones.Glob.configuracion_cadena & ")</p>"
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.tipo_compensacion & ": </li><li class=""equipo"">type</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCadena.cCADE_MODE_ToString & "</li>"
                    If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, ProtocoloNG.Comando.Cadena.cCADE_VALUE.ToString) Then
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.peso_cadena & ": </li><li class=""equipo"">value</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.ModuloCadena.cCADE_VALUE, 0) & "</li>"
                    Else
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.peso_cadena & ": </li><li class=""equipo"">value</li>" & separador & "<li class=""valor"">--</li>"
                    End If

                    If _dispositivo.PoseeCadenaHW Then

                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.des_param_cade_cbot & ": </li><li class=""equipo"">c_bot</li>" & separador & "<li class=""valor"">" & If(_dispositivo.ModuloCadena.cCADE_CERO_DOWN, Traducciones.Glob.si, Traducciones.Glob.no) & "</li>"
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.des_param_cade_ctop & ": </li><li class=""equipo"">c_top</li>" & separador & "<li class=""valor"">" & If(_dispositivo.ModuloCadena.cCADE_CERO_UP, Traducciones.Glob.si, Traducciones.Glob.no) & "</li>"
                        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, ProtocoloNG.Comando.Cadena.cCADE_COMP_HW.ToString) Then
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_compensacion_hw & ": </li><li class=""equipo"">c_har</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.ModuloCadena.cCADE_COMP_HW, 0) & "</li>"
                        Else
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_compensacion_hw & ": </li><li class=""equipo"">c_har</li>" & separador & "<li class=""valor"">--</li>"
                        End If

                        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, ProtocoloNG.Comando.Cadena.cCADE_CELL_CH.ToString) Then
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_cell_cadena & ": </li><li class=""equipo"">chcell</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.ModuloCadena.cCADE_CELL_CH, 0) & "</li>"
                        Else
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_cell_cadena & ": </li><li class=""equipo"">chcell</li>" & separador & "<li class=""valor"">--</li>"
                        End If
                    End If
                    ' API menu 10307 leaves out the software compensation entry.
                    If Not _dispositivo.ModuloInfo.cINFO_API_MENU = 10307 Then
                        If _dispositivo.ValorRecibido(_dispositivo.ModuloCadena, ProtocoloNG.Comando.Cadena.cCADE_COMP_SW.ToString) Then
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_compesancion_sw & ": </li><li class=""equipo"">c_sof</li>" & separador & "<li class=""valor"">" & Math.Round(_dispositivo.ModuloCadena.cCADE_COMP_SW, 0) & "</li>"
                        Else
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.valor_compesancion_sw & ": </li><li class=""equipo"">c_sof</li>" & separador & "<li class=""valor"">--</li>"
                        End If
                    End If

                    ' Integer.MinValue means the delay is not available and leaves "-". Zero
                    ' prints as "0". Any other value is divided by 10, and VB's / yields a Double,
                    ' so 25 becomes 2.5 before formatting.
                    If Not _dispositivo.ModuloCadena.cCADE_T1 = Integer.MinValue Then
                        If Not _dispositivo.ModuloCadena.cCADE_T1 = 0 Then
                            strDelay1 = MetodosAuxiliares.DarFormatoADecimalesConPunto(_dispositivo.ModuloCadena.cCADE_T1 / 10, 2)
                        Else
                            strDelay1 = "0"
                        End If
                    End If
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.hold_salida_corto & ": </li><li class=""equipo"">t_1</li>" & separador & "<li class=""valor"">" & strDelay1 & "</li>"

                    If Not _dispositivo.ModuloCadena.cCADE_T2 = Integer.MinValue Then
                        If Not _dispositivo.ModuloCadena.cCADE_T2 = 0 Then
                            strDelay2 = MetodosAuxiliares.DarFormatoADecimalesConPunto(_dispositivo.ModuloCadena.cCADE_T2 / 10, 2)
                        Else
                            strDelay2 = "0"
                        End If
                    End If
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.hold_llegada_corto & ": </li><li class=""equipo"">t_2</li>" & separador & "<li class=""valor"">" & strDelay2 & "</li>"

                    Dim strHold = String.Empty
                    Dim strHoldstrsimbol = String.Empty
                    ' For API menus other than 10307, the hold entry uses the translated hold code
                    ' and the translated on or off text. For 10307 it uses the lowercased
                    ' translated "cero" as the code and literal On or Off, with the external-zero
                    ' label chosen on the next line.
                    If Not _dispositivo.ModuloInfo.cINFO_API_MENU = 10307 Then
                        strHoldstrsimbol = Traducciones.Glob.hold
                        If _dispositivo.ModuloInfo.IsHoldActivo Then
                            strHold = Traducciones.Glob.hold_on
                        Else
                            strHold = Traducciones.Glob.hold_off
                        End If
                    Else
                        strHoldstrsimbol = Traducciones.Glob.cero.ToLower
                        If _dispositivo.ModuloInfo.IsHoldActivo Then
                            strHold = "On"
                        Else
                            strHold = "Off"
                        End If
                    End If

                    Dim strHoldLongname = If(Not _dispositivo.ModuloInfo.cINFO_API_MENU = 10307, Traducciones.Glob.des_param_cade_hold, Traducciones.Glob.cero_externo)
                    strHTML &= "<li class=""etiqueta"">" & strHoldLongname & ": </li><li class=""equipo"">" & strHoldstrsimbol & "</li>" & separador & "<li class=""valor"">" & strHold & "</li>"

                    strHTML &= "</ul></td>"

                    If numeroDeColumnas Mod 2 = 0 Then
                        strHTML &= "</tr><tr>"
                    End If
                    numeroDeColumnas += 1

                End If
                ' API family 107 adds a display cell with the display switch-off time.
                If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 107 Then
                    strHTML &= "<td><ul><p>disp (" & Traducciones.Glob.Display_configuration & ")</p>"
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.Display_time_off & ": </li><li class=""equipo"">d_OFF</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloDisplay.cDISPLAY_TIEMPO_OFF & "</li>"
                    strHTML &= "</ul></td>"
                    If numeroDeColumnas Mod 2 = 0 Then
                        strHTML &= "</tr><tr>"
                    End If
                    numeroDeColumnas += 1
                End If
                ' The CAN cell shows node id, CAN version and car reference, or for API menu 10307
                ' the TX id, RX id and event timer instead. Load detection and baud rate are shown
                ' for both.
                If _dispositivo.PoseeMenuCan Then
                    strHTML &= "<td><ul><p>can (" & Traducciones.Glob.configuracion_can & ")</p>"
                    If Not _dispositivo.ModuloInfo.cINFO_API_MENU = 10307 Then
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.identificador_nodo & ": </li><li class=""equipo"">node</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCan.cCAN_NODE_ID.ToString & "</li>"
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.version_can & ": </li><li class=""equipo"">ver</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCan.cCAN_VERSION_ToString & "</li>"
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.can_car_reference & ": </li><li class=""equipo"">caref</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCan.cCAN_CAR_REFERENCE.ToString & "</li>"
                    Else
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.mce_velocidad_transmision_can & ": </li><li class=""equipo"">id_tr</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCan.cCAN_ID_TX_toString & "</li>"
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.mce_velocidad_recepcion_can & ": </li><li class=""equipo"">id_re</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCan.cCAN_ID_RX_toString & "</li>"
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.can_event_timer & ": </li><li class=""equipo"">event</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCan.cCAN_EVENT_TIMER.ToString & "</li>"
                    End If

                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.load_detection & ": </li><li class=""equipo"">detect</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCan.cCAN_CHANGE_DET_toString & "</li>"
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.baud_rate & ": </li><li class=""equipo"">baud</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloCan.cCAN_BAUD_toString & "</li>"
                    strHTML &= "</ul></td>"

                    If numeroDeColumnas Mod 2 = 0 Then
                        strHTML &= "</tr><tr>"
                    End If
                    numeroDeColumnas += 1
                End If

                strHTML &= "<td><ul><p>adc (" & Traducciones.Glob.configuracion_adc & ")</p>"
                strHTML &= "<li class=""grupo"">singl (" & Traducciones.Glob.sennales_sensores & ")</li>"
                ' The number of signal slots listed is 1 by default, 2 for API family 105 and the
                ' maximum sensor count for family 103.
                Dim numSeñales = 1 'El minimo mostrados

                If _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 105 Then
                    numSeñales = 2
                ElseIf _dispositivo.ModuloInfo.cINFO_API_MENU_FAMILIA = 103 Then
                    numSeñales = _dispositivo.ModuloPesaje.cPESAJE_NUM_MAX_SENSORES
                End If

                For i = 1 To numSeñales
                    If i <= _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES AndAlso Not _dispositivo.Sensores.Item(i - 1).cPESAJE_SEÑAL_SENSOR = Single.MinValue Then
                        ' The Infinito state prints "Err" plus its code. Every other non-Ok state
                        ' still prints the signal value, while Ok prints it only when the slot
                        ' exists in Sensores.
                        If _dispositivo.Sensores.Item(i - 1).cPESAJE_ESTADO_SENSOR = Dispositivos.Sensor.EstadoSensor.Ok Then
                            If i <= _dispositivo.Sensores.Count Then
                                strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.sensor & " " & i & " " & Traducciones.Glob.sennal & ": </li><li class=""equipo"">se" & i & "</li>" & separador & "<li class=""valor"">" & MetodosAuxiliares.DarFormatoADecimalesConPunto(_dispositivo.Sensores.Item(i - 1).cPESAJE_SEÑAL_SENSOR, 2) & "</li>"
                            End If
                        ElseIf _dispositivo.Sensores.Item(i - 1).cPESAJE_ESTADO_SENSOR = Dispositivos.Sensor.EstadoSensor.Infinito Then
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.sensor & " " & i & " " & Traducciones.Glob.sennal & ": </li><li class=""equipo"">se" & i & "</li>" & separador & "<li class=""valor"">Err" & CType(_dispositivo.Sensores.Item(i - 1).cPESAJE_ESTADO_SENSOR, Integer).ToString & "</li>"
                        Else
                            strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.sensor & " " & i & " " & Traducciones.Glob.sennal & ": </li><li class=""equipo"">se" & i & "</li>" & separador & "<li class=""valor"">" & MetodosAuxiliares.DarFormatoADecimalesConPunto(_dispositivo.Sensores.Item(i - 1).cPESAJE_SEÑAL_SENSOR, 2) & "</li>"
                        End If
                    ElseIf i = _dispositivo.ModuloPesaje.cPESAJE_N_SENSORES + 1 And _dispositivo.ModuloCadena.cCADE_MODE = Dispositivos.ModuloCadena.TipoCompensacionEnum.hardware Then
                        Dim strSeñal = MetodosAuxiliares.DarFormatoADecimalesConPunto(_dispositivo.ModuloCadena.cCADE_SEÑAL_SENSOR_HARDWARE, 2)
                        ' When the SensorCadenaRota error flag is set, the translated err11 text
                        ' replaces the numeric chain signal.
                        If _dispositivo.ModuloInfo.cINFO_STA_ERRORES.HasFlag(Dispositivos.ModuloInfo.STAErroresEnum.SensorCadenaRota) Then
                            strSeñal = Traducciones.Glob.err11
                        End If
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.sensor & " " & i & " " & Traducciones.Glob.sennal & ": </li><li class=""equipo"">se" & i & "</li>" & separador & "<li class=""valor"">" & strSeñal & "</li>"
                    Else
                        strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.sensor & " " & i & " " & Traducciones.Glob.sennal & ": </li><li class=""equipo"">se" & i & "</li>" & separador & "<li class=""valor"">--</li>"

                    End If
                Next

                strHTML &= "</ul></td>"

                If numeroDeColumnas Mod 2 = 0 Then
                    strHTML &= "</tr><tr>"
                End If
                numeroDeColumnas += 1
                ' The cabin display cell does not change numeroDeColumnas, so it does not take
                ' part in the row-break checks.
                If _dispositivo.PoseeDisplayCabina Then

                    strHTML &= "<td><ul><p>cabin (" & Traducciones.Glob.menu_display & ")</p>"
                    strHTML &= "<li class=""etiqueta"">" & Traducciones.Glob.des_param_cabin & ": </li><li class=""equipo"">cabin</li>" & separador & "<li class=""valor"">" & _dispositivo.ModuloDisplayCabina.cDISP_CABIN_ToString & "</li>"
                    strHTML &= "</ul></td>"

                End If
                ' When the counter is even the row is closed as it is. Otherwise an empty cell is
                ' added before the row is closed.
                If numeroDeColumnas Mod 2 = 0 Then
                    strHTML &= "</tr>"
                Else
                    strHTML &= "<td></td></tr>"
                End If
            End If

            ' The closing table tag is appended even when no device is set and no opening table
            ' was written.
            strHTML &= "</table>"

        Catch ex As Exception
            ' After the message box and the log entry, the method falls through and returns the
            ' partial markup, so the PDF is still produced with a truncated configuration section.
            MessageBox.Show(Traducciones.Glob.ha_ocurrido_un_error_al_generar_el_informe, Traducciones.Glob.err, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Añadir(Logger.TipoMensaje.LERROR, "ToolsNG-> Error al generar el informe. Detalles: " & ex.Message, ex, New StackFrame(1, True))
        End Try

        Return strHTML
    End Function

    ''' <summary>
    ''' Lists each error flag that is set in cINFO_STA_ERRORES. The number printed is the member's
    ''' position in GetValues order, which is sorted by underlying value, not the flag value. An
    ''' enum member with value 0, if the enum has one, always passes HasFlag and is listed.
    ''' </summary>
    Private Function ObtenerStrErrores() As String
        Dim errores As String = String.Empty
        Dim estados = [Enum].GetValues(GetType(Dispositivos.ModuloInfo.STAErroresEnum))

        For sel = 0 To estados.Length - 1
            If _dispositivo.ModuloInfo.cINFO_STA_ERRORES.HasFlag(estados(sel)) Then
                ' Each description and action pair is joined with vbNewLine, which HTML renders as
                ' ordinary whitespace. Separate errors are split by <br/>.
                errores &= "- " & Traducciones.Glob.err & " " & sel.ToString() & ": " & ObtenerDescripcionErrSegunConfigReg(estados(sel)) & "<br/>"
            End If
        Next
        Return errores
    End Function

    ''' <summary>
    ''' Works like ObtenerStrErrores over cINFO_STA_AVISOS, but drops any flag whose description
    ''' comes back blank, so unmapped warnings never appear.
    ''' </summary>
    Private Function ObtenerStrAdvertencias() As String

        Dim errores As String = String.Empty
        Dim str = String.Empty
        Dim estados = [Enum].GetValues(GetType(Dispositivos.ModuloInfo.STAAvisosEnum))

        For sel = 0 To estados.Length - 1
            If _dispositivo.ModuloInfo.cINFO_STA_AVISOS.HasFlag(estados(sel)) Then

                str = ObtenerDescripcionAdvSegunConfigReg(estados(sel))
                If Not String.IsNullOrWhiteSpace(str) Then
                    errores &= "- " & Traducciones.Glob.advertencia & " " & sel.ToString() & ": " & str & "<br/>"
                End If

            End If
        Next

        Return errores
    End Function

    ''' <summary>
    ''' Maps each error flag to a translated description followed by a recommended action. The
    ''' values 128 to 4096 are matched by their numeric value, and any other value gets the generic
    ''' unknown-error text.
    ''' </summary>
    Private Function ObtenerDescripcionErrSegunConfigReg(tipoErr As Dispositivos.ModuloInfo.STAErroresEnum) As String
        Select Case tipoErr
            Case Dispositivos.ModuloInfo.STAErroresEnum.SensorOCelulaRota
                Return Traducciones.Glob.error_sensor_celula_rota_descripcion & vbNewLine & Traducciones.Glob.error_sensor_celula_rota_accion
            Case Dispositivos.ModuloInfo.STAErroresEnum.DesbordamientoNegativo
                Return Traducciones.Glob.error_desbordamiento_negativo_descripcion & vbNewLine & Traducciones.Glob.error_desbordamiento_negativo_accion
            Case Dispositivos.ModuloInfo.STAErroresEnum.DesbordamientoPositivo
                Return Traducciones.Glob.error_desbordamiento_positivo_descripcion & vbNewLine & Traducciones.Glob.error_desbordamiento_positivo_accion
            Case Dispositivos.ModuloInfo.STAErroresEnum.PendienteNegativa
                Return Traducciones.Glob.error_pendiente_negativa_descripcion & vbNewLine & Traducciones.Glob.error_pendiente_negativa_accion
            Case Dispositivos.ModuloInfo.STAErroresEnum.ErrorCabina
                Return Traducciones.Glob.error_cabina_descripcion & vbNewLine & Traducciones.Glob.error_cabina_accion
            Case Dispositivos.ModuloInfo.STAErroresEnum.ErrorEeprom
                Return Traducciones.Glob.error_eeprom_descripcion & vbNewLine & Traducciones.Glob.error_eeprom_accion
            Case 128
                Return Traducciones.Glob.error_pendiente_saturada_descripcion & vbNewLine & Traducciones.Glob.error_pendiente_saturada_accion
            Case 256
                Return Traducciones.Glob.error_lazo_abierto_descripcion & vbNewLine & Traducciones.Glob.error_lazo_abierto_accion
            Case 512
                Return Traducciones.Glob.error_ejecucion_cmd_descripcion & vbNewLine & Traducciones.Glob.error_ejecucion_cmd_accion
            Case 1024
                Return Traducciones.Glob.error_cmd_no_soportado_descripcion & vbNewLine & Traducciones.Glob.error_cmd_no_soportado_accion
            Case 2048
                Return Traducciones.Glob.error_celula_hw_descripcion & vbNewLine & Traducciones.Glob.error_celula_hw_accion
            Case 4096
                Return Traducciones.Glob.error_hb_descripcion & vbNewLine & Traducciones.Glob.error_hb_accion
            Case Else
                Return Traducciones.Glob.error_desconocido_descripcion & vbNewLine & Traducciones.Glob.error_desconocido_accion
        End Select
    End Function

    ''' <summary>
    ''' Only three warning members have text. Every other value returns an empty string, which
    ''' ObtenerStrAdvertencias then skips.
    ''' </summary>
    Private Function ObtenerDescripcionAdvSegunConfigReg(tipoAdv As Dispositivos.ModuloInfo.STAAvisosEnum) As String
        Select Case tipoAdv
            Case Dispositivos.ModuloInfo.STAAvisosEnum.TensionBaja
                Return Traducciones.Glob.tension_baja
            Case Dispositivos.ModuloInfo.STAAvisosEnum.IrefSolapado
                Return Traducciones.Glob.advertencias_iref
            Case Dispositivos.ModuloInfo.STAAvisosEnum.AdvertenciaDesconocida
                Return Traducciones.Glob.advertencia_desconocida
            Case Else
                Return String.Empty
        End Select
    End Function

End Module
