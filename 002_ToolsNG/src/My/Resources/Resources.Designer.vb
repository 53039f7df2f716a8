Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ToolsNG.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
        '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ADVERTENCIA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ADVERTENCIA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property asistente() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("asistente", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property asistente_ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("asistente_ok", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bargraph32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bargraph32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CAMPANA_DESHABILITADA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CAMPANA_DESHABILITADA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CAMPANA_HABILITADA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CAMPANA_HABILITADA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property canNet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("canNet", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CARGANDO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CARGANDO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CERO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CERO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CERO_OK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CERO_OK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CERRAR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CERRAR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CHD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CHD", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chronograph_160753_640() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chronograph_160753_640", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property circleleft32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("circleleft32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Collapse_svg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Collapse_svg", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property digital_7_mono() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("digital_7_mono", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property digital_7_mono2() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("digital_7_mono2", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property edit_clear_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("edit_clear_all", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property edit_clear_all_ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("edit_clear_all_ok", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ERR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ERR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property exchange32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("exchange32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EXCLAMACION() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EXCLAMACION", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Expand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Expand", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gear32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gear32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gear32enabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gear32enabled", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ic_action_overflow_light() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ic_action_overflow_light", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ic_action_warning_light() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ic_action_warning_light", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icono_fondo_blanco7_1024() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icono_fondo_blanco7_1024", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property IDIOMA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IDIOMA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IDIOMAS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IDIOMAS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMAGEN_NO_DISPONIBLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMAGEN_NO_DISPONIBLE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property infTr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("infTr", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iref_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iref_new", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IREF_OK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IREF_OK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lck", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LCK_COMPL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LCK_COMPL", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property led_gris_500() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("led_gris_500", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property led_rojo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("led_rojo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property led_rojo_oscuro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("led_rojo_oscuro", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property leftarrow32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("leftarrow32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property linedpaper32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("linedpaper32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property linedpapercheck32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("linedpapercheck32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property linedpaperplus32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("linedpaperplus32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LOAD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LOAD", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LOAD_OK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LOAD_OK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MBTng() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MBTng", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property oldreport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("oldreport", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OMEGA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OMEGA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OMEGA_RT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OMEGA_RT", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pencil32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencilplus32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pencilplus32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property peso() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("peso", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property plug32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plug32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property power_gris() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("power_gris", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property printer32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printer32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rele_con_bobina_abierto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rele_con_bobina_abierto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rele_con_bobina_cerrado() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rele_con_bobina_cerrado", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rele_con_bobina_deshabilitado() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rele_con_bobina_deshabilitado", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RESET() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RESET", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RESET_OK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RESET_OK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property restaurar_ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("restaurar_ok", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_0", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_5", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_7", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salida_incremental_fase_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salida_incremental_fase_8", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_xxl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_xxl", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sensores() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sensores", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sensores2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sensores2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spanner32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spanner32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SV", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tick_verde() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tick_verde", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property upload32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("upload32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VK", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wrench32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wrench32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
