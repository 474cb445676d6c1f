' Two helpers for the customer-order header form. The first turns a packed string of extended item
' values into readable text, one "label: value" line per field, using row 0 of Empresa.dttEmpresa.
' That row decides which of 20 possible fields are present and what each is called. The second
' checks the hour typed in DtHora against today's date, falls back to the current time if it is
' not a valid time, and writes the result back as HH:mm to DtHora and HoraEntrega.
Imports Microsoft.PointOfService
Imports COMMETROLib
Imports cgACTIVEXAPILib
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.Helpers.Fechas
Imports CynoRex.Helpers.Importes

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Builds a multi-line text from sInformacionAdicional by pairing its values, in a fixed order,
    ''' with the extended fields the company has switched on. The order is Fecha1-3, Nombre1-3,
    ''' NombreEx1-2, Observaciones1-3, Numerador1-3, Acumulado1-3 and Booleano1-3. Any exception is
    ''' swallowed, so the caller gets whatever text was built before the failure, or an empty
    ''' string.
    ''' </summary>
    Private Function ObtenerInformacionAdicional(ByVal sInformacionAdicional As String) As String
        Dim sInformacionAdicionalPasado As String = ""
        Dim nPos As Integer
        Try
            ' Mid from position 2 drops the first character, whatever it is; the next line drops
            ' the last one, so the input is expected to be wrapped in one delimiter character at
            ' each end.
            Dim sCamposPasado As String = Mid(sInformacionAdicional, 2)
            ' If the input is empty, Length is 0 and Mid is called with a length of -1, which
            ' throws; the Catch then makes the function return "".
            sCamposPasado = Mid(sCamposPasado, 1, sCamposPasado.Length - 1)
            ' Example: "(x##y)" becomes "x##y" and splits into {"x", "", "y"}, one slot per
            ' enabled field, with empty slots kept so positions stay aligned.
            Dim Campos() As String = Split(sCamposPasado, "#")
            ' nPos is the next unread slot in Campos. It only moves on for fields whose Tratar
            ' flag is set, so the string must carry values for enabled fields only, in the order
            ' of the blocks below.
            nPos = 0
            ' Each Tratar flag is used directly as a Boolean. If the column holds DBNull, the
            ' conversion throws, and the text built so far is returned.
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoFecha1") Then
                ' An empty value produces no line, but nPos still advances below, so later fields
                ' keep their positions. With only Fecha1, Fecha2 and Nombre1 enabled and {"x", "",
                ' "y"}, the output has a Fecha1 line with x and a Nombre1 line with y.
                If Campos(nPos) <> "" Then
                    ' The configured caption is used when present. Otherwise the flag's column
                    ' name serves as the label, as in the Else branch.
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoFecha1") Is DBNull.Value Then
                        sInformacionAdicionalPasado = Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoFecha1") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        ' The first matched field assigns rather than appends. This is harmless
                        ' because nothing has been written yet at this point.
                        sInformacionAdicionalPasado = "TratarArticulosExtendidoFecha1: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                ' If Campos has fewer slots than there are enabled fields, a later Campos(nPos)
                ' throws IndexOutOfRangeException, and the lines gathered so far are returned.
                nPos += 1
            End If

            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoFecha2") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoFecha2") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoFecha2") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoFecha2: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoFecha3") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoFecha3") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoFecha3") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoFecha3: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If


            ' The name fields follow the three dates and use the same slot-per-enabled-field rule,
            ' so enabling or disabling a date field shifts which slot each name reads.
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoNombre1") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombre1") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombre1") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoNombre1: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoNombre2") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombre2") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombre2") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoNombre2: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoNombre3") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombre3") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombre3") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoNombre3: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If


            ' Only two NombreEx fields are checked, so this group consumes at most two slots.
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoNombreEx1") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombreEx1") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombreEx1") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoNombreEx1: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoNombreEx2") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombreEx2") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNombreEx2") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoNombreEx2: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If


            ' The Observaciones fields consume the next slots after the name groups, with the same
            ' skip-if-empty behaviour.
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoObservaciones1") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoObservaciones1") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoObservaciones1") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoObservaciones1: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoObservaciones2") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoObservaciones2") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoObservaciones2") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoObservaciones2: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoObservaciones3") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoObservaciones3") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoObservaciones3") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoObservaciones3: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If


            ' The Numerador values are shown as the raw text from the string; no number formatting
            ' is applied here.
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoNumerador1") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNumerador1") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNumerador1") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoNumerador1: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoNumerador2") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNumerador2") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNumerador2") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoNumerador2: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoNumerador3") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNumerador3") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoNumerador3") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoNumerador3: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If

            ' The Acumulado values are also copied as raw text, consuming up to three more slots.
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoAcumulado1") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoAcumulado1") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoAcumulado1") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoAcumulado1: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoAcumulado2") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoAcumulado2") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoAcumulado2") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoAcumulado2: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoAcumulado3") Then
                If Campos(nPos) <> "" Then
                    If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoAcumulado3") Is DBNull.Value Then
                        sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoAcumulado3") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                    Else
                        sInformacionAdicionalPasado &= "TratarArticulosExtendidoAcumulado3: " & Campos(nPos) & Chr(13) + Chr(10)
                    End If
                End If
                nPos += 1
            End If

            ' Unlike every earlier group, the Booleano fields have no empty check. Each enabled
            ' one always adds a line, even with a blank value.
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoBooleano1") Then
                If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoBooleano1") Is DBNull.Value Then
                    sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoBooleano1") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                Else
                    sInformacionAdicionalPasado &= "TratarArticulosExtendidoBooleano1: " & Campos(nPos) & Chr(13) + Chr(10)
                End If
                nPos += 1
            End If
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoBooleano2") Then
                If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoBooleano2") Is DBNull.Value Then
                    sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoBooleano2") & ": " & Campos(nPos) & Chr(13) + Chr(10)
                Else
                    sInformacionAdicionalPasado &= "TratarArticulosExtendidoBooleano2: " & Campos(nPos) & Chr(13) + Chr(10)
                End If
                nPos += 1
            End If
            ' Booleano3 is the last possible field, and its line is appended without a trailing
            ' CR/LF. Whenever it is enabled, the result therefore does not end with a line break,
            ' while other endings keep one.
            If Empresa.dttEmpresa.Rows(0)("TratarArticulosExtendidoBooleano3") Then
                If Not Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoBooleano3") Is DBNull.Value Then
                    sInformacionAdicionalPasado &= Empresa.dttEmpresa.Rows(0)("EtiquetaArticulosExtendidoBooleano3") & ": " & Campos(nPos)
                Else
                    sInformacionAdicionalPasado &= "TratarArticulosExtendidoBooleano3: " & Campos(nPos)
                End If
                nPos += 1
            End If

        Catch ex As Exception

        End Try
        ' An empty string here means either that no enabled field had a value to show or that the
        ' very first step failed.
        Return sInformacionAdicionalPasado

    End Function


    ''' <summary>
    ''' Validates the hour typed in DtHora by appending it to today's date. It then stores a
    ''' normalised HH:mm value both in the control and in HoraEntrega.
    ''' </summary>
    Private Sub TratarHora()
        Dim HoraSala As String
        ' Assigning a Date to a String uses the current culture's date format. For a value at
        ' midnight, as Now.Date is, VB omits the time part, leaving just the date text.
        HoraSala = Now.Date
        ' ":00" adds seconds, so an entry like "9:5" becomes "<today> 9:5:00" before it is
        ' checked.
        HoraSala = HoraSala & " " & DtHora.Text & ":00"
        ' When the text parses, BtAceptar is enabled. The Else branch does not disable it, so it
        ' keeps whatever state it already had.
        If IsDate(HoraSala) <> False Then
            Me.BtAceptar.Enabled = True
        Else
            Me.DtHora.Text = Now.Hour & ":" & Now.Minute
            HoraSala = Now.Date & " " & DtHora.Text
        End If
        ' CDate here cannot fail for the valid branch because IsDate just accepted the same
        ' string. In the fallback branch, the string is built from the current time. Formatting
        ' keeps only the time, so "9:5" ends up as "09:05".
        Me.DtHora.Text = Format(CDate(HoraSala), "HH:mm")
        ' HoraEntrega always receives the same HH:mm text shown in DtHora, so the two stay in step
        ' after every call.
        Me.HoraEntrega = Me.DtHora.Text
    End Sub

End Class
