' Sets up the point-of-sale connection settings at startup, keeping them in shared fields. The
' settings come either from comma-separated key=value pairs in the first command-line argument or
' from VGETpvNet.ini beside the executable. CargarValores optionally reads the ini and then calls
' ComprobarConexion, which opens and closes a SQL Server or SQL Server Compact connection built
' from those fields. On success the constructor shows frmRegistrar; otherwise it launches
' SyvoTra.exe, and both paths then end the process.
Option Strict Off
Option Explicit On 

Imports TelviZa.Helpers
Imports TelviZa.Win.Helpers
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class Aplicacion
  Public Shared Server As String
  Public Shared Database As String
  Public Shared User As String
  Public Shared Pwd As String
  Public Shared sConexion As String
  Public Shared strIniFile As String
  Public Shared intNumeroDeTienda As Integer
  Public Shared intNumeroDeCaja As Integer
  Public Shared bExisteIni As Boolean
  Public Shared oIniIO As IniFileIO

  Public Shared TransactionCobrarSQL As SqlTransaction = Nothing
  Public Shared TransactionCobrarCOMPACT As SqlCeTransaction = Nothing

  Public Shared blnSQLCompac As Boolean = False
  Public Sub New(ByVal CmdArgs() As String)
    ' When any argument is given the ini is never read, and store and till start at -1, so a
    ' missing TIENDA or CAJA pair leaves them at -1.
    If CmdArgs.Length > 0 Then
      intNumeroDeTienda = -1
      intNumeroDeCaja = -1
      Dim ArgParams() As String = Split(CmdArgs(0), ",")
      If UBound(ArgParams) > -1 Then
        Dim item As Integer
        For item = 0 To UBound(ArgParams)
          Dim Tleft() As String = Split(ArgParams(item), "=")
          ' Only pairs with exactly one '=' are used, so "BD" or "A=B=C" is skipped, and unknown
          ' keys are ignored.
          If UBound(Tleft) = 1 Then
            Select Case Tleft(0).ToUpper
              Case "BD" : Database = Tleft(1)
              Case "SQL" : Server = Tleft(1)
              Case "USUARIOSQL" : User = Tleft(1)
              Case "PWSQL" : Pwd = Tleft(1)
              ' Prefixing "0" lets an empty value parse, so "TIENDA=" gives Val("0") = 0 and
              ' "TIENDA=12" gives Val("012") = 12.
              Case "TIENDA" : intNumeroDeTienda = Val(CInt(0) & Tleft(1))
              Case "CAJA" : intNumeroDeCaja = Val(CInt(0) & Tleft(1))
              ' Only "S", in any case, turns on Compact mode; any other value leaves it off.
              Case "SQLCOMPACT" : blnSQLCompac = (Tleft(1).ToString.ToUpper = "S")
            End Select
          End If
        Next
        ' False skips the ini read, so only the values parsed above are tested.
        If CargarValores(False) Then
          CargarRegistro()
        Else
          LlamarfrmINI()
        End If
      End If
    Else
      strIniFile = Application.StartupPath & "\VGETpvNet.ini"
      Dim blnExisteIni As Boolean = System.IO.File.Exists(strIniFile)
      If blnExisteIni Then
        bExisteIni = True
        If CargarValores() Then
          CargarRegistro()
        Else
          LlamarfrmINI()
        End If
      Else
        bExisteIni = False
        LlamarfrmINI()
      End If
    End If
  End Sub

  Public Shared Function CargarValores(Optional ByVal bPorIni As Boolean = True) As Boolean
    Try
      If bPorIni Then
        oIniIO = New IniFileIO(strIniFile)
        Server = oIniIO.GetString("UltimaEmpresa", "Servidor", "")
        Database = oIniIO.GetString("UltimaEmpresa", "BaseDeDatos", "")
        User = oIniIO.GetString("UltimaEmpresa", "Usuario", "")
        ' The stored password is run back through the substitution before use.
        Pwd = "" & Encriptar(oIniIO.GetString("UltimaEmpresa", "Password", ""), False)
        ' With Option Strict Off the string converts implicitly, so an empty or non-numeric value
        ' throws; the Catch below shows the message and returns False.
        intNumeroDeTienda = oIniIO.GetString("Tienda", "NumeroDeTienda", "")
        intNumeroDeCaja = oIniIO.GetString("Caja", "NumeroDeCaja", "")
        blnSQLCompac = (oIniIO.GetString("UltimaEmpresa", "SQLCOMPACT", "N").ToUpper = "S")
      End If
      Return ComprobarConexion()
    Catch ex As Exception
      MsgBox(ex.Message)
      Return False
    End Try
  End Function

  Public Shared Function ComprobarConexion() As Boolean
    Dim blnOk As Boolean = False
    ' Declared as Object so Open and Close bind late to whichever connection type is built.
    Dim conTest As Object
    Dim sConTest As String

    If Not blnSQLCompac Then
      sConTest = "Initial Catalog=" & Database & ";Data Source=" & Server & ";User Id=" & User & ";Pwd=" & Pwd & ";Connection Timeout=120"
      conTest = New SqlConnection(sConTest)
    Else
      ' In Compact mode Database is the file given as Data Source, and User is not used.
      sConTest = "Data Source=" & Database & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & Pwd
      conTest = New SqlCeConnection(sConTest)

    End If

    Try
      conTest.Open()
      blnOk = True
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
    ' Close runs whether or not Open succeeded.
    conTest.Close()

    Return blnOk
  End Function

  Private Sub LlamarfrmINI()
    Try
      ' End stops the process right after launching, so control never returns to the constructor.
      Shell(Application.StartupPath & "\SyvoTra.exe ", AppWinStyle.NormalFocus)
      End
    Catch ex As Exception
      MsgBox(ex.Message, vbCritical, "Warning")
    End Try
  End Sub


  Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
    Dim Y As Integer
    Dim Char1 As Integer

    If bModoEncriptacion Then
      ' Each character found in the first alphabet becomes the one at the same position in the
      ' second; for example, "A" at position 1 becomes "C". Characters outside the alphabet pass
      ' through, and only the first 255 are processed.
      For Y = 1 To 255
        If Mid(Text, Y, 1).Length = 0 Then Exit For
        Char1 = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, Y, 1))
        If Char1 > 0 Then Text = Left$(Text, Y - 1) & Mid$("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Char1, 1) & Mid$(Text, Y + 1)
      Next
    Else
      ' This mirrors the loop above with the alphabets swapped, so "C" turns back into "A".
      For Y = 1 To 255
        If Mid(Text, Y, 1).Length = 0 Then Exit For
        Char1 = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, Y, 1))
        If Char1 > 0 Then Text = Left$(Text, Y - 1) & Mid$("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Char1, 1) & Mid$(Text, Y + 1)
      Next
    End If
    Return Text
  End Function

  Private Sub CargarRegistro()
    Dim frmr As frmRegistrar
    frmr = New frmRegistrar()
    ' The dialog is modal; after it closes the form is disposed and End terminates the
    ' application.
    frmr.ShowDialog()
    frmr.Dispose()
    End
  End Sub
End Class
