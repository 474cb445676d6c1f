' Loads the company configuration table into a DataTable, prepares an adapter that can write
' changes back, and binds the form's text boxes and check boxes to its columns. ConectarBD opens
' the connection, fills taEmpresa through daEmpresa, generates the insert, update and delete
' commands, calls RellenarDataBindings, and then reads EjercicioActual from the first row into
' iEjercicioActual. The connection, adapter, table and that integer are form fields shared with
' the rest of the class. Both methods report errors in a message box and return False instead of
' throwing.
Imports System.Data.SqlClient


Partial Public Class frmConfigurarEmpresaGeneral
    Inherits System.Windows.Forms.Form

#Region " ACCESO A DATOS "

    Private Function ConectarBD() As Boolean
        Dim bResultado As Boolean = False

        ' The connection string is fetched again on every call, so each call opens a new
        ' SqlConnection.
        strConnectionString = CStr(Aplicacion.ObtenerConnectionStringConfiguracionEmpresa())

        Try
            MiConexion = New SqlConnection()
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()

            ' There is no WHERE clause, so every row of Empresa is loaded, but only the first row
            ' is read explicitly.
            sSql = "SELECT     NumeroDeEmpresa, Nif, Nombre, Domicilio, CodigoPostal, Poblacion, Provincia, Telefono1, Telefono2, Fax, Web, " & _
                  "Email1, Email2, RegistroMercantil, EjercicioActual, FechaCierre, Idioma, Pais, Zona, Divisa, Divisa1, Logo, " & _
                  "AuditoriaControlSesion, AuditoriaMaestros, AuditoriaDocumentos, AuditoriaCarteraTesoreria, AuditoriaInformes, " & _
                  "AuditoriaTareas, NumeroDeSubCentral, NumeroDeTiendaTPV, Juridica FROM Empresa "

            daEmpresa = New SqlDataAdapter(sSql, MiConexion)
            taEmpresa = New DataTable
            daEmpresa.Fill(taEmpresa)

            ' El SqlCommandBuilder requiere un objeto SelectCommand correctamente inicializado
            ' El SqlCommandBuilder genera automáticamente las instrucciones SQL Insert, Update y Delete,
            ' basándose en nuestra instrucción SELECT original.
            ' ADVERTENCIA: La generación dinámica de comandos a partir de instruccions SELECT sólo
            ' puede utilizarse cuando la instrucción SELECT hace referencia a una única tabla.
            Dim daEmpresaCommandBuilder As New SqlCommandBuilder(daEmpresa)

            ' The update and delete commands can only be generated when the selected columns
            ' include a primary key or unique column. Otherwise these calls throw, the Catch runs,
            ' and the method returns False.
            daEmpresa.UpdateCommand = daEmpresaCommandBuilder.GetUpdateCommand()
            daEmpresa.InsertCommand = daEmpresaCommandBuilder.GetInsertCommand()
            daEmpresa.DeleteCommand = daEmpresaCommandBuilder.GetDeleteCommand()

            ' If binding fails, bResultado becomes False, but row 0 is still read below.
            bResultado = RellenarDataBindings()

            ' When Empresa has no rows, Rows(0) throws. The Catch shows the message and the method
            ' returns False. A null EjercicioActual also fails the cast and takes the same path.
            iEjercicioActual = CType(taEmpresa.Rows(0).Item("EjercicioActual"), Integer)

        Catch ex As Exception
            bResultado = False
            MsgBox("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bResultado
    End Function

    ''' <summary>
    ''' Each control property can be bound only once, so a second call throws on the first Add. That
    ''' error is caught and the method returns False.
    ''' </summary>
    Private Function RellenarDataBindings() As Boolean
        Dim bResultado As Boolean = True

        Try
            txt00.DataBindings.Add("text", taEmpresa, "NumeroDeEmpresa")
            txt01.DataBindings.Add("text", taEmpresa, "Nif")
            txt02.DataBindings.Add("text", taEmpresa, "Nombre")
            txt03.DataBindings.Add("text", taEmpresa, "Domicilio")
            txt04.DataBindings.Add("text", taEmpresa, "CodigoPostal")
            txt05.DataBindings.Add("text", taEmpresa, "Poblacion")
            txt06.DataBindings.Add("text", taEmpresa, "Provincia")
            txt08.DataBindings.Add("text", taEmpresa, "Telefono1")
            txt09.DataBindings.Add("text", taEmpresa, "Telefono2")
            txt10.DataBindings.Add("text", taEmpresa, "Fax")
            txt11.DataBindings.Add("text", taEmpresa, "Web")
            txt12.DataBindings.Add("text", taEmpresa, "Email1")
            txt13.DataBindings.Add("text", taEmpresa, "Email2")
            txt14.DataBindings.Add("text", taEmpresa, "RegistroMercantil")
            txt15.DataBindings.Add("text", taEmpresa, "Idioma")
            txt17.DataBindings.Add("text", taEmpresa, "Pais")
            txt19.DataBindings.Add("text", taEmpresa, "Zona")
            txt21.DataBindings.Add("text", taEmpresa, "Divisa")
            txt23.DataBindings.Add("text", taEmpresa, "Divisa1")
            txt25.DataBindings.Add("text", taEmpresa, "NumeroDeSubcentral")

            ' The check boxes bind Checked to the Auditoria columns, so toggling a box changes the
            ' DataTable row in memory.
            ck01.DataBindings.Add("checked", taEmpresa, "AuditoriaControlSesion")
            ck02.DataBindings.Add("checked", taEmpresa, "AuditoriaMaestros")
            ck03.DataBindings.Add("checked", taEmpresa, "AuditoriaDocumentos")
            ck04.DataBindings.Add("checked", taEmpresa, "AuditoriaCarteraTesoreria")
            ck05.DataBindings.Add("checked", taEmpresa, "AuditoriaInformes")
            ck06.DataBindings.Add("checked", taEmpresa, "AuditoriaTareas")

        Catch ex As Exception
            bResultado = False
            MsgBox("Error rellenando DataBindings : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return bResultado
    End Function

#End Region

End Class
