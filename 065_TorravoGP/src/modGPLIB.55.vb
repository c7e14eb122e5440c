' Keeps one audit row in HistoricoLotacaoLOG per employee contract and transfer date, mirroring a
' snapshot of a transfer record. GravaHistoricoLotacaoLOG first looks the row up by cdMatricula,
' sqContrato and dtTransferencia, then either updates only the columns that differ or inserts a
' full new row. parOrigemLog picks which columns take part: codes below 200 carry the admission
' and dismissal types, codes from 200 up add the description and status columns. The statement is
' built in the shared global glbSQL, overwriting its previous contents, and is then run through
' supCreateRecordset.
Imports GP.Dominio
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports System.Windows.Forms
Imports SULibrary
Imports GP.Dominio.Enumeradores
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GP.Aplicacao
Imports GP.Aplicacao.Interfaces
Imports GP.Srv
Imports GP.Aplicacao.ImportacaoArquivo
Imports GP.Aplicacao.ConversaoImportacao
Imports GP.Aplicacao.Relatorios
Imports GP.Dominio.SQLs

Imports GARMETIX.eSocial.WinForms
Imports LayoutsESocial
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.Interfaces

Partial Public Module modGPLIB

    ''' <summary>
    ''' pSnapshot must be positioned on a record exposing every field read below. Numeric fields are
    ''' concatenated straight into the SQL text, so they are expected to hold values.
    ''' </summary>
    Public Sub GravaHistoricoLotacaoLOG(pSnapshot As DAORecordset, parOrigemLog As Int16)
        Dim rsRegistro As DAORecordset, strSQL As String
        Dim blnAtualizacao As Boolean

        ' The lookup uses the same three-part key as the UPDATE's WHERE clause, so an update
        ' touches exactly the row found here.
        strSQL = "Select * from HistoricoLotacaoLOG"
        strSQL = strSQL & " where cdMatricula =" & pSnapshot!cdMatricula.Value
        strSQL = strSQL & " and sqContrato =" & pSnapshot!Sqcontrato.Value
        strSQL = strSQL & " and dtTransferencia = #" & Format6(pSnapshot!DtTransferencia.Value, "mm/dd/yyyy", 0, 0) & "#"
        ' The whole update/insert logic sits inside this If, so nothing is written when the lookup
        ' call does not succeed.
        If (Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSomenteLeitura, glbPlataforma, rsRegistro)) = 0 Then
            ' A row with this key already exists, so only differing columns are written. Otherwise
            ' the Else branch inserts a new row.
            If rsRegistro.EOF = False Then
                '' Update
                strSQL = ""
                ' Each changed column adds its own "name = value" fragment, and blnAtualizacao
                ' records that at least one fragment exists.
                If rsRegistro!DtTransferencia.Value <> pSnapshot!DtTransferencia.Value Then
                    strSQL = strSQL & " dtTransferencia = " & If(IsDate6(pSnapshot!DtTransferencia.Value), "#" & Format6(pSnapshot!DtTransferencia.Value, "mm/dd/yyyy", 0, 0) & "#", "null")
                    blnAtualizacao = True
                End If
                If rsRegistro!tpTransferencia.Value <> pSnapshot!tpTransferencia.Value Then
                    ' Text values are single-quoted with embedded apostrophes doubled. Prefixing
                    ' "" turns a null into an empty string before Replace.
                    strSQL = strSQL & " tpTransferencia = '" & Replace("" & pSnapshot!tpTransferencia.Value, "'", "''") & "',"
                    blnAtualizacao = True
                End If
                If rsRegistro!CdMatriculaTransf.Value <> pSnapshot!CdMatriculaTransf.Value Then
                    strSQL = strSQL & " CdMatriculaTransf = " & pSnapshot!CdMatriculaTransf.Value & ", "
                    blnAtualizacao = True
                End If
                If rsRegistro!SqContratoTransf.Value <> pSnapshot!SqContratoTransf.Value Then
                    strSQL = strSQL & " SqContratoTransf = " & pSnapshot!SqContratoTransf.Value & ", "
                    blnAtualizacao = True
                End If
                ' The type codes are compared only for origins below 200. From 200 up, the insert
                ' branch stores zeros or snapshot values, but later updates leave them alone.
                If parOrigemLog < 200 Then
                    If rsRegistro!cdTipoAdmissao.Value <> pSnapshot!cdTipoAdmissao.Value Then
                        strSQL = strSQL & " CdTipoAdmissao = " & pSnapshot!cdTipoAdmissao.Value & ", "
                        blnAtualizacao = True
                    End If
                    If rsRegistro!cdTipoDesligamento.Value <> pSnapshot!cdTipoDesligamento.Value Then
                        strSQL = strSQL & " CdTipoDesligamento = " & pSnapshot!cdTipoDesligamento.Value & ", "
                        blnAtualizacao = True
                    End If

                End If
                If rsRegistro!CdEmpresaTransf.Value <> pSnapshot!CdEmpresaTransf.Value Then
                    strSQL = strSQL & " CdEmpresaTransf = " & pSnapshot!CdEmpresaTransf.Value & ", "
                    blnAtualizacao = True
                End If
                If rsRegistro!CdFilialTransf.Value <> pSnapshot!CdFilialTransf.Value Then
                    strSQL = strSQL & " CdFilialTransf = " & pSnapshot!CdFilialTransf.Value & ", "
                    blnAtualizacao = True
                End If
                If rsRegistro!cdLocalTransf.Value <> pSnapshot!cdLocalTransf.Value Then
                    strSQL = strSQL & " CdLocalTransf = " & pSnapshot!cdLocalTransf.Value & ", "
                    blnAtualizacao = True
                End If
                If rsRegistro!inTransferencia.Value <> pSnapshot!inTransferencia.Value Then
                    strSQL = strSQL & " inTransferencia = " & pSnapshot!inTransferencia.Value & ", "
                    blnAtualizacao = True
                End If
                If rsRegistro!cdAgenteNocivo.Value <> pSnapshot!cdAgenteNocivo.Value Then
                    strSQL = strSQL & " cdAgenteNocivo = " & pSnapshot!cdAgenteNocivo.Value & ", "
                    blnAtualizacao = True
                End If
                ' Description and status columns exist in the statement only for origins of 200
                ' and above, matching the insert's column list.
                If parOrigemLog > 199 Then
                    If rsRegistro!dsFilialTransf.Value <> pSnapshot!dsFilialTransf.Value Then
                        strSQL = strSQL & " dsFilialTransf = '" & Replace("" & pSnapshot!dsFilialTransf.Value, "'", "''") & "', "
                        blnAtualizacao = True
                    End If
                    If rsRegistro!dsLocalTransf.Value <> pSnapshot!dsLocalTransf.Value Then
                        strSQL = strSQL & " dsLocalTransf = '" & Replace("" & pSnapshot!dsLocalTransf.Value, "'", "''") & "', "
                        blnAtualizacao = True
                    End If
                    If rsRegistro!dsAgenteNocivo.Value <> pSnapshot!dsAgenteNocivo.Value Then
                        strSQL = strSQL & " dsAgenteNocivo = '" & Replace("" & pSnapshot!dsAgenteNocivo.Value, "'", "''") & "', "
                        blnAtualizacao = True
                    End If
                    If rsRegistro!inStatus.Value <> pSnapshot!inStatus.Value Then
                        strSQL = strSQL & " inStatus = '" & Replace("" & pSnapshot!inStatus.Value, "'", "''") & "', "
                        blnAtualizacao = True
                    End If
                End If

                ' When no compared column differs, the routine leaves before building any
                ' statement, so an unchanged row keeps its original user and dtGravacao.
                If blnAtualizacao = False Then Exit Sub

                ' The per-column fragments end in ", ", so the fixed audit columns that follow
                ' complete a valid SET list.
                glbSQL = "UPDATE HistoricoLotacaoLOG SET "
                glbSQL = glbSQL & strSQL
                glbSQL = glbSQL & " CdUsuario = " & glbCdUsuario & ", "
                ' The user's display name is looked up from the Usuario table on each call and
                ' stored alongside the code.
                glbSQL = glbSQL & " nmCompletoUsuario = '" & Replace(BuscaDescricao("Usuario", glbCdUsuario, "cdUsuario", "nmUsuario", ""), "'", "''") & "', "
                ' dtGravacao keeps only the date part of the current time.
                glbSQL = glbSQL & " dtGravacao = #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "# ,"
                glbSQL = glbSQL & " inOrigemLog = " & parOrigemLog
                glbSQL = glbSQL & " where cdMatricula =" & pSnapshot!cdMatricula.Value
                glbSQL = glbSQL & " and sqContrato =" & pSnapshot!Sqcontrato.Value
                glbSQL = glbSQL & " and dtTransferencia = #" & Format6(pSnapshot!DtTransferencia.Value, "mm/dd/yyyy", 0, 0) & "#"

            Else
                '' insert
                glbSQL = "INSERT INTO HistoricoLotacaoLOG ("
                glbSQL = glbSQL & " CdUsuario,"
                glbSQL = glbSQL & " DtLog,"
                glbSQL = glbSQL & " NmCompletoUsuario,"
                glbSQL = glbSQL & " inOrigemLog,"
                glbSQL = glbSQL & " CdMatricula, "
                glbSQL = glbSQL & " sqContrato, "
                glbSQL = glbSQL & " inServico, "
                glbSQL = glbSQL & " DtTransferencia, "
                glbSQL = glbSQL & " TpTransferencia, "
                glbSQL = glbSQL & " CdMatriculaTransf, "
                glbSQL = glbSQL & " SqContratoTransf, "
                glbSQL = glbSQL & " CdTipoAdmissao, "
                glbSQL = glbSQL & " CdTipoDesligamento, "
                glbSQL = glbSQL & " CdEmpresaTransf, "
                glbSQL = glbSQL & " CdFilialTransf, "
                glbSQL = glbSQL & " CdLocalTransf, "
                glbSQL = glbSQL & " inTransferencia, "
                glbSQL = glbSQL & " cdAgenteNocivo, "
                ' These four column names must stay in the same position and condition as the four
                ' values appended further down, or columns and values misalign.
                If parOrigemLog > 199 Then
                    glbSQL = glbSQL & " dsFilialTransf ,"
                    glbSQL = glbSQL & " dsLocalTransf ,"
                    glbSQL = glbSQL & " dsAgenteNocivo ,"
                    glbSQL = glbSQL & " inStatus , "
                End If
                glbSQL = glbSQL & " DtHistorico ,"
                glbSQL = glbSQL & " dtGravacao "
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & glbCdUsuario
                ' The loop spins until Now moves past the instant captured on entry, then takes
                ' that new value for DtLog.
                Dim DtTime As Date = Now
                Do
                Loop While DtTime = Now
                DtTime = Now
                glbSQL = glbSQL & ", #" & Format6(DtTime, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
                glbSQL = glbSQL & ", '" & Replace(BuscaDescricao("Usuario", glbCdUsuario, "cdUsuario", "nmUsuario", ""), "'", "''") & "'"
                glbSQL = glbSQL & ", " & parOrigemLog
                glbSQL = glbSQL & ", " & pSnapshot!cdMatricula.Value
                glbSQL = glbSQL & ", " & pSnapshot!Sqcontrato.Value
                ' Origin 200 stores a single space for inServico and zeros for both type codes.
                ' Every other origin copies them from the snapshot. For example, 150 gives
                ' snapshot values and no description columns; 200 gives the blanks plus
                ' descriptions; 250 gives snapshot values plus descriptions.
                If parOrigemLog <> 200 Then
                    glbSQL = glbSQL & ", '" & Replace("" & pSnapshot!InServico.Value, "'", "''") & "'"
                Else
                    glbSQL = glbSQL & ", ' '"
                End If
                glbSQL = glbSQL & ", " & If(IsDate6(pSnapshot!DtTransferencia.Value), "#" & Format6(pSnapshot!DtTransferencia.Value, "mm/dd/yyyy", 0, 0) & "#", "null")
                ' Double-quoted literals go through supDuplicaAspas, while the UPDATE branch uses
                ' single quotes with Replace.
                glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot!tpTransferencia.Value) & """"
                glbSQL = glbSQL & ", " & pSnapshot!CdMatriculaTransf.Value
                glbSQL = glbSQL & ", " & pSnapshot!SqContratoTransf.Value
                If parOrigemLog <> 200 Then
                    glbSQL = glbSQL & ", " & pSnapshot!cdTipoAdmissao.Value
                    glbSQL = glbSQL & ", " & pSnapshot!cdTipoDesligamento.Value
                Else
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", 0"
                End If
                glbSQL = glbSQL & ", " & pSnapshot!CdEmpresaTransf.Value
                glbSQL = glbSQL & ", " & pSnapshot!CdFilialTransf.Value
                glbSQL = glbSQL & ", " & pSnapshot!cdLocalTransf.Value
                glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot!inTransferencia.Value) & """"
                ' A null agent code is written as the literal NULL, not concatenated as an empty
                ' value.
                glbSQL = glbSQL & ", " & If(IsNull(pSnapshot!cdAgenteNocivo.Value), "NULL", pSnapshot!cdAgenteNocivo.Value)
                If parOrigemLog > 199 Then
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot!dsFilialTransf.Value) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot!dsLocalTransf.Value) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot!dsAgenteNocivo.Value) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot!inStatus.Value) & """"
                End If

                ' DtHistorico receives the same value as DtTransferencia, or null when that is not
                ' a valid date.
                glbSQL = glbSQL & ", " & If(IsDate6(pSnapshot!DtTransferencia.Value), "#" & Format6(pSnapshot!DtTransferencia.Value, "mm/dd/yyyy", 0, 0) & "#", "null")
                glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ")"
            End If
            ' Runs whichever statement glbSQL now holds, UPDATE or INSERT, through a transactional
            ' recordset call. The result is not acted on.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSTransacao, glbPlataforma) Then
            End If
        End If
    End Sub


End Module
