Imports System.Drawing
Imports System.Drawing.Text
Imports System.Runtime.InteropServices


Namespace Objects
''' <summary>
''' Keeps one private font collection, built once from the embedded font resource.
''' </summary>
Module GestorFuentes
    Private _pfc As PrivateFontCollection = Nothing

    Public Function GetFont(tamaño As Single, estilo As FontStyle) As Font
        CargarFuente()
        ' The embedded font (DSEG7 Classic, as the installed one) is about 1.5 times as wide as the
        ' font the layouts were made for, so it is asked 1.5 times smaller: "00000" at 50 pt then
        ' takes about the 187 px that EPesoCabina's layout expects.
        tamaño /= 1.5F
        ' The collection holds only the embedded font, so Families(0) is that font.
        ' Mono's libgdiplus draws a font made from a private family as empty boxes, so an installed
        ' font of the same name is used when there is one (Debian: fonts-dseg).
        Dim instalada As New Font(_pfc.Families(0).Name, tamaño, estilo)
        If instalada.Name = _pfc.Families(0).Name Then Return instalada
        Return New Font(_pfc.Families(0), tamaño, estilo)
    End Function

    Private Sub CargarFuente()

        ' Loaded only on the first call; later calls reuse _pfc.
        If Not IsNothing(_pfc) Then Exit Sub

        _pfc = New PrivateFontCollection

        'Pasamos la tipografía a bytes para poder almacenará
        Dim fontData As Byte() = My.Resources.digital_7_mono

        'Obtenemos la dirección de memoria donde está nuestra font 
        Dim fontPtr As IntPtr = Marshal.AllocCoTaskMem(fontData.Length)

        'Copiamos los datos hacia la dirección de memoria
        Marshal.Copy(My.Resources.digital_7_mono, 0, fontPtr, My.Resources.digital_7_mono.Length)

        ' Now we can tell the PrivateFontCollection to use the font in this
        ' memory location.
        _pfc.AddMemoryFont(fontPtr, My.Resources.digital_7_mono.Length)
        ' The memory is not freed: the collection reads the font from it for as long as it is used.
    End Sub

End Module
End Namespace
