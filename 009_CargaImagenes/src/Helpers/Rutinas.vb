Imports Microsoft.Win32
Imports System.IO
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Namespace Helpers
Public Class Rutinas


#Region "Lectura ini"

    ''' <summary>
    ''' Returns "" when the key is missing or empty.
    ''' </summary>
    Public Shared Function Leer_Ini(ByVal Seccion As String, ByVal Clave As String, ByVal FicheroINI As String, Optional ByRef bExiste As Boolean = True) As String
        Dim IniFile As IniFileIO
        Dim ValorClave As String = ""

        IniFile = New IniFileIO(FicheroINI)
        '	Leer, si existe, la Clave en el Fichero .ini
        ValorClave = IniFile.GetString(Seccion, Clave, "")
        bExiste = (ValorClave.Length <> 0)
        Return ValorClave
    End Function


#End Region

#Region "Recurso compartido"

    Public Shared Function EstablecerRutaRecursoCompartido(ByVal sServidor As String, Optional ByVal bObtener As Boolean = False) As String
        Dim bValido As Boolean
        Dim lPos As Long
        Dim StrError As String
        Dim sRutaIni As String
        Dim sRutaRet As String
        Dim fsPrueba As System.IO.FileStream

        Try
            If bObtener Then
                bValido = True
                ' "(LOCAL)" becomes the sanitised computer name so it can be used in a share path.
                If sServidor = "(LOCAL)" Then
                    sServidor = NombrePC(True)
                End If
                sRutaIni = sServidor
                ' A server written as "SRV01\SQLEXPRESS" keeps only the host, giving "SRV01\VGE\".
                lPos = InStr(sServidor, "\")
                If lPos > 0 Then
                    sRutaIni = Left(sServidor, lPos - 1)
                End If
                ' The trailing backslash doubles the separator in the file check below; the
                ' Replace collapses it before the "\\" prefix is added, so that prefix survives.
                sRutaIni = sRutaIni & "\VGE\"

                'Aquí comprobamos si el recurso compartido está en una subcarpeta dentro de la carpeta VGE, debido a la existencia de varias instalaciones en el mismo servidor
                If Len(Aplicacion.BaseDatos) > 0 Then
                    ' The "#" plus upper-case database subfolder is used only when it holds
                    ' ZALDANIX.INI; otherwise the plain VGE share is kept.
                    If System.IO.Directory.Exists("\\" & sRutaIni & "#" & UCase(Aplicacion.BaseDatos)) Then
                        StrError = Dir("\\" & sRutaIni & "#" & UCase(Aplicacion.BaseDatos) & "\ZALDANIX.INI")
                        If StrError <> "" Then
                            sRutaIni = sRutaIni & "#" & UCase(Aplicacion.BaseDatos) & "\"
                        End If
                    End If
                End If

                'Hay que comprobar si el vgserver.ini está en el recurso compartido
                StrError = Dir("\\" & Replace(sRutaIni & "\ZALDANIX.INI", "\\", "\"))
                If StrError <> "" Then
                    'Si existe el fichero.ini está en el recurso compartido
                    sRutaRet = "\\" & sRutaIni
                Else
                    'Si no existe el fichero.ini está en el directorio local del cliente
                    sRutaRet = System.Windows.Forms.Application.StartupPath
                End If
                ' Callers append file names directly, so the path must end with a backslash.
                If Right(sRutaRet, 1) <> "\" Then sRutaRet = sRutaRet & "\"
                Aplicacion.RutaRecursoCompartido = sRutaRet
            Else
                ' Without bObtener the cached path is returned, but it is still write-tested
                ' below.
                sRutaRet = Aplicacion.RutaRecursoCompartido
            End If
        Catch ex As Exception
            sRutaRet = System.Windows.Forms.Application.StartupPath
            If Right(sRutaRet, 1) <> "\" Then sRutaRet = sRutaRet & "\"
        End Try

        'Comprobamos que se puede escribir en la ruta
        Try
            ' Probes write access by creating rc.txt, which is deleted on close; if it cannot be
            ' created, the program folder is returned instead.
            fsPrueba = System.IO.File.Create(sRutaRet & "rc.txt", 1, System.IO.FileOptions.DeleteOnClose)
            fsPrueba.Close()
        Catch ex As Exception
            sRutaRet = System.Windows.Forms.Application.StartupPath & "\"
        End Try

        Return sRutaRet
    End Function
    Public Shared Function NombreRecursoCompartido(Optional ByVal bRecursoCompartido As Boolean = True) As String
        Dim strTexto As String = ""
        Try
            ' An empty server defaults to this computer; any error makes the result "".
            If Aplicacion.Servidor = "" Then
                Aplicacion.Servidor = NombrePC()
            End If
            strTexto = EstablecerRutaRecursoCompartido(Aplicacion.Servidor, bRecursoCompartido)
        Catch ex As Exception

        End Try
        Return strTexto
    End Function
    Public Shared Function NombrePC(Optional ByVal bSinCaracteres As Boolean = True) As String
        'Obtener el nombre del ordenador
        Dim sMachineName As String = "Desconocido"

        sMachineName = Aplicacion.strComputerName

        If bSinCaracteres Then
            sMachineName = EliminarCaracteresExtraños(sMachineName)
        End If

        Return sMachineName
    End Function

#End Region

#Region "Fichero zaldanix.ini"
    Public Shared Sub ObtenerZaldaNixIni()
        Try
            Aplicacion.gsFicheroini = NombreRecursoCompartido() & Aplicacion.NOM_APLICACIO_VG + ".INI"
        Catch ex As Exception
            Aplicacion.gsFicheroini = Replace(System.Windows.Forms.Application.StartupPath & "\" & Aplicacion.NOM_APLICACIO_VG + ".INI", "\\", "\")
        End Try
    End Sub

#End Region

#Region "Otras funciones"

    ''' <summary>
    ''' Keeps only characters that Char.IsLetterOrDigit accepts, e.g. "PC-01_A" gives "PC01A"; an
    ''' empty name gives "".
    ''' </summary>
    Public Shared Function EliminarCaracteresExtraños(ByVal sNombre As String) As String
        Dim lPos As Long
        Dim sLetra As String
        Dim sNombreRet As String = ""

        '-Nos aseguramos que sólo lleve caracteres o números 0-9 A-Z 
        For lPos = 1 To sNombre.Length
            sLetra = Mid(sNombre, lPos, 1)
            'Quitar caracteres especiales para los nombre de servidor.
            If Not Char.IsLetterOrDigit(sLetra) Then
                sLetra = ""
            End If
            sNombreRet = sNombreRet & sLetra
        Next

        Return sNombreRet
    End Function

#End Region


   
    
End Class
End Namespace
