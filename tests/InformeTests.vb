' The installation report (InformeNG) built from a device connected to the stand-in.
Imports System.Reflection
Imports ToolsNG
Imports Xunit

Public Class InformeTests

    ''' <summary>Tension results as the sensors panel hands them to the report.</summary>
    Private Class Tension
        Implements IESensores
        Public ReadOnly Property ImagenGrafico As String = "chart.bmp" Implements IESensores.ImagenGrafico
        Public ReadOnly Property DesviacionPermitida As Single = 5 Implements IESensores.DesviacionPermitida
        Public ReadOnly Property DesviacionMaxima As Single = 1.5 Implements IESensores.DesviacionMaxima
        Public ReadOnly Property IsTensionCablesCorrecta As Boolean = True Implements IESensores.IsTensionCablesCorrecta
        Public ReadOnly Property PesoMedio As Integer = 62 Implements IESensores.PesoMedio
        Public ReadOnly Property PesoTotal As Integer = 250 Implements IESensores.PesoTotal
        Public ReadOnly Property DatoMostrado As String = "PesoNeto" Implements IESensores.DatoMostrado
    End Class

    <Theory>
    <InlineData(10300)>
    <InlineData(10700)>
    Public Sub ElInformeLlevaLosValoresDelDispositivoYLosDatosDeLaInstalacion(api As Integer)
        Dim ruta = IO.Path.GetTempFileName()
        Using entorno As New EntornoPrueba(api)
            Dim dispositivo = entorno.ConectarConGestor()
            DatosInstalacion.Montador = "Luis Gil"
            DatosInstalacion.Observaciones = "Revision anual"
            Using fs = IO.File.Create(ruta)
                GetType(GestionarConexion).Assembly.GetType("ToolsNG.InformeNG").GetMethod("GenerarInformeHTML", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {dispositivo, fs, New Tension})
            End Using
            Dim html = IO.File.ReadAllText(ruta)
            IO.File.Delete(ruta)
            ' Device values (API, serial number) and the installation data.
            Assert.Contains("<li class=""equipo"">api</li><li class=""signo"">=</li><li class=""valor"">" & api & "</li>", html)
            Assert.Contains("<li class=""valor"">12345</li>", html)
            Assert.Contains("<td>Luis Gil</td>", html)
            Assert.Contains("<td>Revision anual</td>", html)
            ' The embedded style is in the page; family 103 carries the tension section with its chart.
            Assert.Contains("div.contenedor", html)
            Assert.Equal(api = 10300, html.Contains("<div id=""Tension"" class=""contenedor"">") AndAlso html.Contains("<img src=""chart.bmp""/>"))
        End Using
    End Sub

End Class
