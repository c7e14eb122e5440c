' Rebuilds, for each average type in TipoMedia, the composition formula of the verba that pays
' that average, using the verbas listed in TipoMediaIncidencia. It also returns display text for a
' monthly economic indicator or an average type, and writes the inGravouOk flag to SegurancaVerba.
' Every query is built in the shared glbSQL string and run through supCreateRecordset against the
' company database, except the indicator lookup, which reads glbDatabase. Atualiza_Seguranca_Verba
' reads the dynSegurancaVerba field on platform 1, so that recordset must be opened before it is
' called. BuscaTipoMedia reports through locOk as well as its return value.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports Microsoft.Win32
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports GP.Comum
Imports GP.DAO
Imports GP.Controles
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports SUControls

Partial Public Class clrInstalacaoMedia
    Inherits SULibrary.SUControlador

    Private locDataBaseSegurancaODBC As DAODatabase
    ''' <summary>
    ''' Must already be open and positioned on the row to flag before Atualiza_Seguranca_Verba runs
    ''' with glbPlataforma = 1.
    ''' </summary>
    Private snpTipoMediaIncidencia As DAORecordset
    Private dynSegurancaVerba As DAORecordset
    ''' <summary>
    ''' Set only by BuscaTipoMedia, and only to True, which a Short stores as -1; nothing here
    ''' resets it to zero.
    ''' </summary>
    Private locOk As Short
    Private snpWork As DAORecordset
    Private dynVerbaWork As DAORecordset
    Private dynVerba As DAORecordset
    Private locVerbaPendente() As typVerbaPendente

    Private locIndice As Short
    Private locFormula As Short
    Private locSequencia As Short

    Private arrayVerbaSequencia() As VerbaSequencia
    Private arrayVerbaApontador() As VerbaApontador
    Private locArrayIncidencia() As Object

    Private x As Short
    Private locAtualizar As Short
    Private GlfVerbaSalarioVinculo As Boolean

#Region "Gerencia Tela Instalacao Media Controls"
#End Region

    Private Function Atualiza_Formula_Media() As Short
        Dim snpFormula As DAORecordset
        Dim dynFormula As DAORecordset
        Dim snpIncidencia As DAORecordset
        Dim snpTipoMedia As DAORecordset
        Dim locDsBaseFormula As Object

        ' Success value is -1; every failure path, and an empty TipoMedia table, return 0 instead.
        Atualiza_Formula_Media = -1

        glbSQL = "SELECT * from TipoMedia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsSnapshot, glbPlataforma, snpTipoMedia) Then
            Atualiza_Formula_Media = 0
        Else

            ' With no average types there is nothing to rebuild, and the call is reported as a
            ' failure.
            If snpTipoMedia.EOF Then
                Atualiza_Formula_Media = 0
                snpTipoMedia.Close()
                Exit Function
            End If

            Do Until snpTipoMedia.EOF

                ' Finds the formula of the verba that pays this type's average; that formula is
                ' the one rewritten below.
                glbSQL = "SELECT cdFormula from Verba where cdVerba = " & snpTipoMedia("cdVerbaMedia").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsSnapshot, glbPlataforma, dynFormula) Then
                    Atualiza_Formula_Media = 0
                    snpTipoMedia.Close()
                    Exit Function
                End If

                glbSQL = "SELECT * from TipoMediaIncidencia where cdTipoMedia = " & snpTipoMedia("cdTipoMedia").Value & " Order by cdVerba"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsSnapshot, glbPlataforma, snpIncidencia) Then
                    Atualiza_Formula_Media = 0
                    dynFormula.Close()
                    snpTipoMedia.Close()
                    Exit Function
                End If

                ' Types with no incidence rows are skipped, so their formula text and BaseFormula
                ' rows stay as they were.
                If snpIncidencia.EOF = False Then

                    glbSQL = "SELECT * from Formula where cdFormula = " & dynFormula("CdFormula").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsSnapshot, glbPlataforma, snpFormula) Then
                        Atualiza_Formula_Media = 0
                        dynFormula.Close()
                        snpIncidencia.Close()
                        snpTipoMedia.Close()
                        Exit Function
                    End If

                    ' A missing Formula row stops the whole run. Types processed earlier keep
                    ' their changes, because this function opens no transaction.
                    If snpFormula.EOF Then
                        supSMsgBox("Falta Fórmula p/ Verba Tipo de Média", vbExclamation + vbOKOnly)
                        Atualiza_Formula_Media = 0
                        dynFormula.Close()
                        snpIncidencia.Close()
                        snpTipoMedia.Close()
                        snpFormula.Close()
                        Exit Function
                    End If

                    ' Example: incidences on verbas 5 and 12 give "& + VM000500 + VM001200 " here;
                    ' the "0000" mask pads each code to four digits and "00" is appended.
                    locDsBaseFormula = "& "
                    Do Until snpIncidencia.EOF

                        locDsBaseFormula = locDsBaseFormula & "+ VM" & VB6Methods.Format6(snpIncidencia("cdVerba").Value, "0000", 0, 0) & "00 "
                        snpIncidencia.MoveNext()

                    Loop

                    ' Two fixed terms are always added after the incidence verbas; the rows at the
                    ' end of this block insert the same two codes into BaseFormula.
                    locDsBaseFormula = locDsBaseFormula & "+ VM101700 + VM119800 "

                    glbSQL = "UPDATE Formula SET "

                    ' Continuing the example, the stored text is "& + VM000500 + VM001200 +
                    ' VM101700 + VM119800 #", enclosed in double quotes; Trim removes the trailing
                    ' space before " # " is added.
                    glbSQL = glbSQL & "dsComposicaoFormula = " & """" & supDuplicaAspas(Trim(locDsBaseFormula) & " # ") & """"

                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "CdFormula = " & dynFormula("CdFormula").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDynaset, glbPlataforma) Then
                        Atualiza_Formula_Media = 0
                        snpFormula.Close()
                        dynFormula.Close()
                        snpIncidencia.Close()
                        snpTipoMedia.Close()
                        Exit Function
                    End If

                    ' Old base rows are cleared so the rows inserted next, numbered from 1,
                    ' replace them. Without this, a second run would leave the previous rows
                    ' alongside the new ones.
                    glbSQL = "Delete * from BaseFormula where cdFormula = " & dynFormula("CdFormula").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDynaset, glbPlataforma) Then
                        Atualiza_Formula_Media = 0
                        snpFormula.Close()
                        dynFormula.Close()
                        snpIncidencia.Close()
                        snpTipoMedia.Close()
                        Exit Function
                    End If

                    Dim locSqBaseFormula As Short = 0
                    ' Re-queried because the loop that built the text left the previous recordset
                    ' at EOF.
                    glbSQL = "SELECT * from TipoMediaIncidencia where cdTipoMedia = " & snpTipoMedia("cdTipoMedia").Value & " Order by cdVerba"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsSnapshot, glbPlataforma, snpIncidencia) Then
                        Atualiza_Formula_Media = 0
                        snpFormula.Close()
                        dynFormula.Close()
                        snpIncidencia.Close()
                        snpTipoMedia.Close()
                        Exit Function
                    End If

                    ' One row per incidence verba, all in stage 1 with type "VM", operation "+"
                    ' and InMesReferencia 0. SqBaseFormula runs 1..n in cdVerba order, matching
                    ' the order of the terms in the text.
                    Do While Not snpIncidencia.EOF
                        locSqBaseFormula = locSqBaseFormula + 1

                        glbSQL = "INSERT INTO BaseFormula ("
                        glbSQL = glbSQL & "cdFormula, "
                        glbSQL = glbSQL & "CdEtapa, "
                        glbSQL = glbSQL & "TpEtapa, "
                        glbSQL = glbSQL & "SqBaseFormula, "
                        glbSQL = glbSQL & "tpLancamento, "
                        glbSQL = glbSQL & "cdConteudo, "
                        glbSQL = glbSQL & "TpOperacao, "
                        glbSQL = glbSQL & "InMesReferencia) "

                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & dynFormula("CdFormula").Value
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & locSqBaseFormula
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("VM") & """"
                        glbSQL = glbSQL & ", " & snpIncidencia("cdVerba").Value
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("+") & """"
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDynaset, glbPlataforma) Then
                            Atualiza_Formula_Media = 0
                            snpFormula.Close()
                            dynFormula.Close()
                            snpIncidencia.Close()
                            snpTipoMedia.Close()
                            Exit Function
                        End If

                        snpIncidencia.MoveNext()
                    Loop

                    ' The fixed codes follow the incidence rows. With the two incidences of the
                    ' example they take sequence 3 (1017) and 4 (1198).
                    locSqBaseFormula = locSqBaseFormula + 1
                    glbSQL = "INSERT INTO BaseFormula ("
                    glbSQL = glbSQL & "cdFormula, "
                    glbSQL = glbSQL & "CdEtapa, "
                    glbSQL = glbSQL & "TpEtapa, "
                    glbSQL = glbSQL & "SqBaseFormula, "
                    glbSQL = glbSQL & "tpLancamento, "
                    glbSQL = glbSQL & "cdConteudo, "
                    glbSQL = glbSQL & "TpOperacao, "
                    glbSQL = glbSQL & "InMesReferencia) "

                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & dynFormula("CdFormula").Value
                    glbSQL = glbSQL & ", " & 1
                    glbSQL = glbSQL & ", " & 1
                    glbSQL = glbSQL & ", " & locSqBaseFormula
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("VM") & """"
                    glbSQL = glbSQL & ", " & 1017
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("+") & """"
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDynaset, glbPlataforma) Then
                        Atualiza_Formula_Media = 0
                        snpFormula.Close()
                        dynFormula.Close()
                        snpIncidencia.Close()
                        snpTipoMedia.Close()
                        Exit Function
                    End If

                    locSqBaseFormula = locSqBaseFormula + 1

                    glbSQL = "INSERT INTO BaseFormula ("
                    glbSQL = glbSQL & "cdFormula, "
                    glbSQL = glbSQL & "CdEtapa, "
                    glbSQL = glbSQL & "TpEtapa, "
                    glbSQL = glbSQL & "SqBaseFormula, "
                    glbSQL = glbSQL & "tpLancamento, "
                    glbSQL = glbSQL & "cdConteudo, "
                    glbSQL = glbSQL & "TpOperacao, "
                    glbSQL = glbSQL & "InMesReferencia) "

                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & dynFormula("CdFormula").Value
                    glbSQL = glbSQL & ", " & 1
                    glbSQL = glbSQL & ", " & 1
                    glbSQL = glbSQL & ", " & locSqBaseFormula
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("VM") & """"
                    glbSQL = glbSQL & ", " & 1198
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("+") & """"
                    glbSQL = glbSQL & ", " & 0

                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDynaset, glbPlataforma) Then
                        Atualiza_Formula_Media = 0
                        snpFormula.Close()
                        dynFormula.Close()
                        snpIncidencia.Close()
                        snpTipoMedia.Close()
                        Exit Function
                    End If
                End If

                snpTipoMedia.MoveNext()
            Loop

            ' snpFormula stays Nothing when no type had incidences, hence the check. The other
            ' recordsets were opened on any pass through a non-empty TipoMedia.
            snpTipoMedia.Close()
            snpIncidencia.Close()
            dynFormula.Close()
            If snpFormula IsNot Nothing Then snpFormula.Close()
        End If
    End Function

    Private Sub Atualiza_Seguranca_Verba(ByVal PParametro As Object)
        ' On platform 1 the flag is written through the already-open recordset. Other platforms
        ' use a SQL UPDATE with no WHERE clause, which sets inGravouOk on every SegurancaVerba
        ' row.
        If glbPlataforma = 1 Then
            ' With the recordset at EOF nothing is written, and no transaction is opened.
            If Not dynSegurancaVerba.EOF Then
                supBeginTrans()
                dynSegurancaVerba.Edit()
                dynSegurancaVerba("inGravouOk").Value = PParametro
                dynSegurancaVerba.Update(1, False)
                supCommitTrans()
            End If
        Else
            supBeginTrans()
            glbSQL = "UPDATE SegurancaVerba SET "
            ' The parameter is written as a quoted string literal, whatever type it holds.
            glbSQL = glbSQL & "inGravouOk = " & """" & supDuplicaAspas(PParametro) & """"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDynaset, glbPlataforma) Then
                ' A failed UPDATE rolls back the transaction opened above, so no partial write is
                ' committed.
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Returns the description of an indicator of type 'M' with the given code, or "" when there is
    ''' no such row.
    ''' </summary>
    Private Function BuscaIndicador(ByVal parIndicador As Object) As String

        Dim snpIndicador As DAORecordset

        ' Val turns the argument into a number, and InvariantCulture keeps any decimal separator
        ' as a point inside the SQL text.
        glbSQL = "SELECT dsIndicador FROM IndicadorEconomico WHERE tpIndicador = 'M' and cdIndicador = " & Val(parIndicador).ToString(System.Globalization.CultureInfo.InvariantCulture)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.supRsSnapshot, glbPlataforma, snpIndicador) Then
            BuscaIndicador = ""
        End If

        If Not snpIndicador.EOF Then
            BuscaIndicador = snpIndicador("DsIndicador").Value
        Else
            BuscaIndicador = ""
        End If

        snpIndicador.Close()
    End Function

    ''' <summary>
    ''' Builds the display text for an average type and sets locOk when that type names a paying
    ''' verba.
    ''' </summary>
    Private Function BuscaTipoMedia(ByVal parTipoMedia As Object) As String

        Dim snpTipoMedia As DAORecordset

        ' The code goes through Val, so a non-numeric argument becomes 0 in the query.
        glbSQL = "SELECT * FROM TipoMedia WHERE cdTipoMedia = " & Val(parTipoMedia).ToString(System.Globalization.CultureInfo.InvariantCulture)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsSnapshot, glbPlataforma, snpTipoMedia) Then
            BuscaTipoMedia = ""
        End If

        If Not snpTipoMedia.EOF Then
            ' Example: dsTipoMedia "Horas Extras" with cdVerbaMedia 250 gives "Horas Extras" plus
            ' five spaces plus "Verba Pagto Média: 250".
            BuscaTipoMedia = snpTipoMedia("dsTipoMedia").Value & Space(5) & "Verba Pagto Média: " & snpTipoMedia("cdVerbaMedia").Value
        Else
            BuscaTipoMedia = ""
        End If

        ' locOk is raised only for a positive verba code. A zero or negative code, or an unknown
        ' type, leaves it at whatever value it already had.
        If Not snpTipoMedia.EOF Then
            If snpTipoMedia("cdVerbaMedia").Value > 0 Then
                locOk = True
            End If
        End If

        snpTipoMedia.Close()

    End Function

End Class
