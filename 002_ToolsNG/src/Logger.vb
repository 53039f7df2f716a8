Imports System.IO

''' <summary>
''' As a Module, fileName and fichero are shared by the whole process, so every message of one run
''' goes to the same file.
''' </summary>
Module Logger

    Public Enum TipoMensaje
        [DEBUG]
        INFO
        WARNING
        ''' <summary>
        ''' Guardar writes the member name through ToString, so renaming a member changes the text
        ''' written to the log.
        ''' </summary>
        LERROR
    End Enum

    ''' <summary>
    ''' Tipo de archivo que se generará para mantener el log
    ''' </summary>
    Private Const EXTENSION As String = ".log"
    ''' <summary>
    ''' Número máximo de ficheros de log que se mantendrá en el subdirectorio
    ''' </summary>
    Private Const MAX_FILES As Integer = 10
    ''' <summary>
    ''' Variable donde se almacena el nombre del fichero en el que se va a guardar 
    ''' el log
    ''' </summary>
    Private Dim fileName As String = String.Empty
    ''' <summary>
    ''' Flujo abierto sobre el fichero de log
    ''' </summary>
    Private Dim fichero As FileStream
    ''' <summary>
    ''' Método encargado de controlar el número de archivos que se mantendrán en el directorio LOG'S
    ''' y borrar el/los archivos más antiguos.
    ''' </summary>
    ''' <param name="archivos">Relación de archivos almacenados en el subdirectorio Logs</param>
    ''' <remarks>Sólo se mantienen los archivos más recientes</remarks>
    Private Sub ActualizarDirectorio(archivos() As String)
        ' Nothing is deleted when the list is Nothing or holds MAX_FILES or fewer entries.
        If Not IsNothing(archivos) AndAlso archivos.Count > MAX_FILES Then
            'primero ordenamos los archivos en orden de fecha. Para poder comparar, borraremos los primeros X que nos sobren
            'los primeros del array, en la concepción yyyyMMddHHmmss son siempre los más viejos
            Array.Sort(archivos)
            'contamos los que sobran
            Dim nComputar As Integer = archivos.Count() - MAX_FILES
            'borramos los más antiguos
            For i As Integer = 0 To nComputar - 1
                File.Delete(archivos(i))
            Next
        End If

    End Sub
    ''' <summary>
    ''' Método que permite crear el fichero de LOG siempre que no exista.
    ''' </summary>
    ''' <remarks>Crea el subdirectorio LOGS en el programa si no existe 
    ''' y comprueba cuantos LOG hay.
    ''' </remarks>
    Private Sub CrearFichero()
        Dim sPath As String = Path.Combine(Application.StartupPath, "logs")
        Dim sFuente As String = String.Empty
        Dim dtFecha As Date = New Date()
        Dim startTime As Date = Date.Now
        Dim traceInterval As Long = Long.MinValue

        ' The name is fixed once, at the first write of the run. A 14-digit yyyyMMddHHmmss stamp
        ' makes name order match creation order for the files this module creates.
        If String.IsNullOrEmpty(fileName) Then fileName = Path.Combine(sPath, Date.Now.ToString("yyyyMMddHHmmss") + EXTENSION)

        ' Pruning only happens when the folder already existed. It runs before the current file is
        ' opened and again on every message.
        If Not Directory.Exists(sPath) Then
            Directory.CreateDirectory(sPath)
        Else
            ActualizarDirectorio(Directory.GetFiles(sPath))
        End If

        ' Append always adds at the end. ReadWrite sharing lets other readers or writers keep the
        ' file open meanwhile.
        fichero = New FileStream(fileName, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)

    End Sub
    ''' <summary>
    ''' AÑADIMOS EVENTO AL LOG
    ''' </summary>
    ''' <param name="eTipo">Tipo de mensaje</param>
    ''' <param name="sMensaje">Descripción del mensaje</param>
    ''' <param name="objTraza">StackFrame desde donde se produce el mensaje[Opcional]</param>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)>
    Private Sub Guardar(ByVal eTipo As TipoMensaje,
            ByVal sMensaje As String,
            Optional ByVal objTraza As StackFrame = Nothing)
        ' With a debugger attached, no folder or file is touched, and only the bare text is
        ' written, without type or trace.
        If Debugger.IsAttached Then
            Debug.WriteLine(sMensaje)
        Else
            ' The stream is closed after every message, so it is reopened here for each call.
            CrearFichero()
            If IsNothing(fichero) Then CrearFichero()

            SyncLock fichero
                If fichero.CanWrite Then
                    Dim mensaje As String = String.Empty
                    Dim csw As StreamWriter

                    ' For example, "<current-culture time> [WARNING] Form1.vb::42 - text". The
                    ' time format follows the current culture.
                    mensaje = DateTime.Now.ToString + " [" + eTipo.ToString + "] "

                    mensaje = mensaje + ObtenerTraza(objTraza) + sMensaje

                    csw = New StreamWriter(fichero)
                    csw.WriteLine(mensaje)

                    ' Closing the writer flushes the line to disk.
                    csw.Close()
                    fichero.Close()
                End If
            End SyncLock
        End If
    End Sub
    ''' <summary>
    ''' OBTENEMOS TRAZA COMO CADENA DE TEXTO PARA VOLCARLA EN MENSAJE DE LOG
    ''' </summary>
    ''' <param name="objTraza">Traza de donde se obtiene la información</param>
    Private Function ObtenerTraza(ByVal objTraza As StackFrame) As String
        Dim traza As String = String.Empty
        If Not objTraza Is Nothing Then
            Dim archivo As String = objTraza.GetFileName()
            ' The file name is empty when the frame carries no file information, and then no
            ' prefix is added.
            If Not String.IsNullOrEmpty(archivo) Then
                ' Only the file name is kept, so "src\Form1.vb" becomes "Form1.vb".
                Dim indice As Integer = archivo.LastIndexOfAny({"\"c, "/"c})
                If indice < 0 Then
                    traza = objTraza.GetFileName()
                Else
                    traza = objTraza.GetFileName().Substring(indice + 1)
                End If
                traza = traza + "::" + CStr(objTraza.GetFileLineNumber()) + " - "
            End If
        End If
        Return traza
    End Function
    ''' <summary>
    ''' AÑADIMOS EVENTO AL LOG [Sobrecarga]
    ''' </summary>
    ''' <param name="tipoMensaje">Tipo de mensaje</param>
    ''' <param name="sMensaje">Descripción del mensaje</param>
    ''' <param name="objExcepcion">Opjeto Excepcion con la Información de la excepción</param>
    ''' <param name="objTraza">StackFrame desde donde se produce el mensaje</param>
    Public Sub Añadir(ByVal tipoMensaje As TipoMensaje,
            ByVal sMensaje As String,
            ByVal objExcepcion As Exception,
            ByVal objTraza As StackFrame)
        ' objExcepcion is dereferenced here and must not be Nothing. Its message appears twice,
        ' because ToString also includes it.
        Guardar(tipoMensaje, sMensaje + vbNewLine + vbTab +
                objExcepcion.Message + vbNewLine + vbTab +
                objExcepcion.ToString(), objTraza)
    End Sub
    ''' <summary>
    ''' AÑADIMOS EVENTO AL LOG [Sobrecarga]
    ''' </summary>
    ''' <param name="tipoMensaje">Tipo de mensaje</param>
    ''' <param name="sMensaje">Descripción del mensaje</param>
    ''' <param name="objTraza">StackFrame desde donde se produce el mensaje[Opcional]</param>
    Public Sub Añadir(ByVal tipoMensaje As TipoMensaje,
            ByVal sMensaje As String,
            Optional ByVal objTraza As StackFrame = Nothing)

        Guardar(tipoMensaje, sMensaje, objTraza)
    End Sub
End Module
