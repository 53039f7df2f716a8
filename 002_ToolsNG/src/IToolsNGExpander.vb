Imports ProtocoloNG

Public Interface IToolsNGExpander
    ''' <summary>
    ''' Propiedad que indica si el control en cuestión requiere ser reactualizado 
    ''' con los valores que necesite de su dispositivo en un momento determinado.
    ''' </summary>
    Property ActualizacionSolicitada As Boolean

    ''' <summary>
    ''' Antes de responder al comando se activa a Falso la propidad ValoresRecibids 
    ''' si esta a True.
    ''' </summary>
    Sub OnComandoConError(sender As Object, e As Delegates.ComandoEventArgs)
    ''' <summary>
    ''' Variable de estado que indica que de alguna forma se han recibido valores 
    ''' de uso propio en el control.
    ''' Esto es importante para decidir si el control está preparado para ser usado.
    ''' </summary>
    ''' <remarks>Se activa una vez que el control reciba algún valor (generalmente en el AL_RECIBIR_COMANDO)</remarks>
    ReadOnly Property ValoresRecibidos As Boolean
    ''' <summary>
    ''' Variable de estado que indica que el control ha sido Iniciado y va a obtener valores de su dispositivo.
    ''' </summary>
    ''' <remarks>Se activa nada mas realizar la llamada a the Iniciar y se debe de desactivar en el Parar</remarks>
    ReadOnly Property Iniciado As Boolean
    ''' <summary>
    ''' Inicia la ejecución de la etiqueta para que comience a pedir y tratar los datos de su dispositivo 
    ''' y poder, si es el caso, reflejarlos en el formulario.
    ''' </summary>
    ''' <param name="dispositivo">Objeto de tipo <see>DISPOSITIVO</see>
    ''' necesario para poder ejecutar todos los comandos.</param>
    ''' <param name="objetos">Información de estado de los botones(valores y nombres), opcional en función del control</param>
    ''' <remarks>La etiqueta comprueba si tiene suficiente información para 
    ''' ejecutarse dependiendo de la configuración que ya tengan frente a su uso.
    ''' No la tiene hasta que no se inicialice.</remarks>
    Sub Iniciar(ByRef dispositivo As Dispositivos.Dispositivo, Optional ByRef objetos() As Object = Nothing)
    ''' <summary>
    ''' Cambia el idioma del control y de sus herederos
    ''' </summary>
    Sub AplicarIdioma(idioma As System.Globalization.CultureInfo)

    ''' <summary>
    ''' Realiza las acciones tendentes a DESACTIVAR la etiqueta, parar la ejecución de comandos y poner su estado interno(Iniciado) a valor False
    ''' </summary>
    Sub Parar()

    ''' <summary>
    ''' These helpers walk a control tree depth-first in Controls order. The walk stops at the first
    ''' IToolsNGExpander on each branch and never visits that control's children, so an implementer
    ''' holding nested expanders must pass the call on to them itself.
    ''' </summary>
    Class Metodos
        ''' <summary>
        ''' Recorre recursivamente el arbol del parent y cambia el idioma de cada uno de los controles implantados
        ''' </summary>
        ''' <param name="idioma">Idioma objetivo</param>
        ''' <param name="control">Componente principal a partir del cual se aplica el cambio</param>
        Public Shared Sub AplicarIdioma(idioma As System.Globalization.CultureInfo,
                                        control As Control)
            Dim exp As IToolsNGExpander = Nothing

            ' A null control throws here, because this method has no Nothing guard, unlike
            ' Iniciar.
            For i As Integer = 0 To control.Controls.Count - 1
                If TypeOf control.Controls(i) Is ToolsNG.IToolsNGExpander Then
                    exp = CType(control.Controls(i), ToolsNG.IToolsNGExpander)
                    exp.AplicarIdioma(idioma)
                Else
                    ' Only controls with children are recursed into, so leaf controls that don't
                    ' implement the interface are skipped at no cost.
                    If control.Controls(i).HasChildren Then
                        AplicarIdioma(idioma, control.Controls(i))
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Recorre recursivamente el arbol del parent y realizar las operaciones que cada control tenga preparada
        ''' para tratar las cuestiones de parada del control.
        ''' </summary>
        ''' <param name="parent">Componente principal a partir del cual se realiza la búsqueda</param>
        Public Shared Sub Parar(ByVal parent As Windows.Forms.Control)
            Dim o As IToolsNGExpander = Nothing

            ' A null parent throws here. Parar is called on every implementer found, whether or
            ' not its Iniciado is True.
            For i As Integer = 0 To parent.Controls.Count - 1
                If TypeOf parent.Controls(i) Is ToolsNG.IToolsNGExpander Then
                    o = CType(parent.Controls(i), ToolsNG.IToolsNGExpander)
                    o.Parar()
                Else
                    If parent.Controls(i).HasChildren Then
                        Parar(parent.Controls(i))
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Recorre recursivamente el arbol de un formulario inicializando todos los controles
        ''' que heredan de esta interfaz.
        ''' </summary>
        ''' <param name="parent">Elemento Padre que se va a rastrear en procura de objetos heredados de IToolsNGExpander</param>
        Public Shared Sub Iniciar(ByVal parent As Windows.Forms.Control,
                                  ByRef dispositivo As Dispositivos.Dispositivo,
                                  Optional ByRef objetos() As Object = Nothing)
            Dim o As IToolsNGExpander

            ' A missing parent or device makes the whole walk a no-op, so no control is started.
            If IsNothing(parent) Or IsNothing(dispositivo) Then Exit Sub
            o = Nothing

            For i As Integer = 0 To parent.Controls.Count - 1
                If TypeOf parent.Controls(i) Is ToolsNG.IToolsNGExpander Then
                    o = CType(parent.Controls(i), ToolsNG.IToolsNGExpander)
                    ' Every control found receives the same dispositivo and objetos ByRef. If one
                    ' control reassigns either, every control after it and the caller see the new
                    ' value.
                    o.Iniciar(dispositivo, objetos)
                Else
                    If parent.Controls(i).HasChildren Then
                        Iniciar(parent.Controls(i), dispositivo, objetos)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Recorre recursivamente un arbol de un formulario solicitando a todos sus objetos
        ''' tipo IToolsNGExpander que actualicen sus valores
        ''' </summary>
        ''' <param name="parent">Elemento Padre que se va a rastrear en procura de objetos heredados de IToolsNGExpander</param>
        Public Shared Sub ActualizarValores(ByVal parent As Windows.Forms.Control)
            Dim o As IToolsNGExpander = Nothing

            For i As Integer = 0 To parent.Controls.Count - 1
                If TypeOf parent.Controls(i) Is ToolsNG.IToolsNGExpander Then
                    o = CType(parent.Controls(i), ToolsNG.IToolsNGExpander)
                    ' This only raises the flag. Each control must notice ActualizacionSolicitada
                    ' and fetch its own values.
                    o.ActualizacionSolicitada = True
                Else
                    If parent.Controls(i).HasChildren Then
                        ActualizarValores(parent.Controls(i))
                    End If
                End If
            Next
        End Sub
    End Class

End Interface
