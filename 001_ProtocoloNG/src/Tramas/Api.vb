Namespace Tramas
    ''' <summary>
    ''' Command codes grouped as the display, cab display and remote menu modules name them. They
    ''' are the Comando.Display, Comando.DispCabina and Comando.COMRemotas codes.
    ''' </summary>
    Public Class Api
        Public Enum Pantalla As Short
            cDISPLAY_PUNTO = Comando.Display.cDISPLAY_PUNTO
            cDISPLAY_RESOLUC = Comando.Display.cDISPLAY_RESOLUCION
            cDISPLAY_CAPACIDAD = Comando.Display.cDISPLAY_CAPACIDAD
            cDISPLAY_ECO_FREC = Comando.Display.cDISPLAY_ECO_FREC
            cDISPLAY_ECO_FUENTE = Comando.Display.cDISPLAY_ECO_FUENTE
            cDISPLAY_ECO_DISPLAY = Comando.Display.cDISPLAY_ECO_DISPLAY
            cDISPLAY_TIEMPO_OFF = Comando.Display.cDISPLAY_TIEMPO_OFF
            cDISPLAY_TARA_TEMP = Comando.Display.cDISPLAY_TARA_TEMP
            cDISPLAY_SEL_CANAL = Comando.Display.cDISPLAY_SEL_CANAL
            ''' <summary>Old cab display command, used by older firmware.</summary>
            cConf_Disp_Cab = Comando.DispCabina.cDISP_CABIN_OLD
            cTipoDispCab = Comando.DispCabina.cDISP_CABIN
        End Enum

        Public Class Info
            ''' <summary>
            ''' API families by product line: sensors (VK) and mini sensors (LCK).
            ''' </summary>
            Public Enum InfoApiFamilia
                Sensores = eFamilias.VK
                Minisensores = eFamilias.LCK
            End Enum
        End Class

        Public Enum Menu As Short
            cA_REMOTE_SEL_DEVICE = Comando.COMRemotas.cA_REMOTE_SEL_DEVICE
            cA_REMOTE_TECLA = Comando.COMRemotas.cA_REMOTE_TECLA
            cA_REMOTE_PET_DISPLAY = Comando.COMRemotas.cA_REMOTE_PET_DISPLAY
            cA_REMOTE_INF_DISPL = Comando.COMRemotas.cA_REMOTE_INF_DISPL
            cA_REMOTE_PRO_DISPL = Comando.COMRemotas.cA_REMOTE_PRO_DISPL
            cA_REMOTE_PASS = Comando.COMRemotas.cA_REMOTE_PASS
            cA_REMOTE_REDIR = Comando.COMRemotas.cA_REMOTE_REDIR
        End Enum
    End Class
End Namespace
