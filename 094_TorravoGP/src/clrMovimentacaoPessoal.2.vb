' Fills the selection lists for absences, leave reasons, admission types, termination types,
' external entities and transfer reasons from database tables, and fills the LocdsTipo description
' array. It also handles the focus and click events of the checkboxes that choose which personnel
' movements are selected. The click handlers show the frame for the chosen movement and hide most
' of the others. The Enter and Leave handlers pass the focused control to EntradaCampo and
' SaidaCampo. Every query is built in the shared SU.glbSQL string, which each query overwrites.
' funVerificaAutorizacao checks three permission tables to decide whether the CID controls are
' offered.
Imports VB = Microsoft.VisualBasic
Imports SU = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports SUDATA = SULibrary.modSUDATA

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

#Region "Declarações"

    'Carrega Variáveis
    Private Sub Carrega_Variaveis()

        ' This single recordset is reused for all six queries. It is closed after each list is
        ' filled, before the next query assigns it again.
        Dim rst As VBLibrary.DAORecordset

        ' If a query fails, Exit Sub returns at once. The lists and LocdsTipo entries after that
        ' point are then neither cleared nor loaded, and the lists before it keep their new
        ' contents.
        Try

            'Zera as variaveis
            lstFaltas.Clear()

            'carrega as faltas
            SU.glbSQL = "SELECT * FROM Ausencia ORDER BY cdAusencia"
            ' Absences come from the company database (glbDataBaseEmpresa). Admission and
            ' termination types below come from SU.glbDatabase instead, so the two groups can fail
            ' independently.
            If Not SUSQL.supCreateRecordset(SU.glbSQL, _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        SULibrary.TipoRecordset.tpSnapShot, _
                                        SUSQL.glbPlataforma, _
                                        rst) Then
                Exit Sub
            End If
            If rst.EOF = False Then
                While rst.EOF = False
                    ' Each item is the code padded to two digits, then " - ", then the
                    ' description. For example, code 7 with description "Falta" gives "07 -
                    ' Falta". CShort throws on a null code or one above 32767, and the Catch then
                    ' skips every list that follows.
                    lstFaltas.AddItem(VBLibrary.VB6Methods.Format6(CShort(rst!CdAusencia.Value), "00", 0, 0) & " - " & rst!dsAusencia.Value, -1)
                    rst.MoveNext()
                End While
            End If
            rst.Close()

            'Afastamento
            lstAfastamento.Clear()

            ' The leave-reason list is read from MotivoAfastamento in the company database,
            ' ordered by code.
            SU.glbSQL = "SELECT * FROM MotivoAfastamento ORDER BY cdAfastamento"
            If Not SUSQL.supCreateRecordset(SU.glbSQL, _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        SULibrary.TipoRecordset.tpSnapShot, _
                                        SUSQL.glbPlataforma, _
                                        rst) Then
                Exit Sub
            End If
            If rst.EOF = False Then
                While rst.EOF = False
                    ' Same two-digit item format as the absence list, built from cdAfastamento and
                    ' dsAfastamento.
                    lstAfastamento.AddItem(VBLibrary.VB6Methods.Format6(CShort(rst!cdAfastamento.Value), "00", 0, 0) & " - " & rst!dsAfastamento.Value, -1)
                    rst.MoveNext()
                End While
            End If
            rst.Close()

            'Motivo admissao
            lstMotivoAdmissao.Clear()

            ' Admission types are read through the main database connection, not the company one.
            SU.glbSQL = "SELECT * FROM TipoAdmissao ORDER BY cdAdmissao "
            If Not SUSQL.supCreateRecordset(SU.glbSQL, _
                                        0, _
                                        SU.glbDatabase, _
                                        SUSQL.glbDataBaseODBC, _
                                        SULibrary.TipoRecordset.tpSnapShot, _
                                        SUSQL.glbPlataforma, _
                                        rst) Then
                Exit Sub
            End If
            If rst.EOF = False Then
                While rst.EOF = False
                    ' The item text is built from cdAdmissao and DsAdmissao in the same "00 -
                    ' description" format.
                    lstMotivoAdmissao.AddItem(VBLibrary.VB6Methods.Format6(CShort(rst!cdAdmissao.Value), "00", 0, 0) & " - " & rst!DsAdmissao.Value, -1)
                    rst.MoveNext()
                End While
            End If
            rst.Close()

            'Motivo demissao
            lstMotivoDemissao.Clear()

            ' Termination types also use the main database connection.
            SU.glbSQL = "SELECT * FROM TipoDesligamento ORDER BY cdDesligamento "
            If Not SUSQL.supCreateRecordset(SU.glbSQL, _
                                        0, _
                                        SU.glbDatabase, _
                                        SUSQL.glbDataBaseODBC, _
                                        SULibrary.TipoRecordset.tpSnapShot, _
                                        SUSQL.glbPlataforma, _
                                        rst) Then
                Exit Sub
            End If
            If rst.EOF = False Then
                While rst.EOF = False
                    lstMotivoDemissao.AddItem(VBLibrary.VB6Methods.Format6(CShort(rst!cdDesligamento.Value), "00", 0, 0) & " - " & rst!DsDesligamento.Value, -1)
                    rst.MoveNext()
                End While
            End If
            rst.Close()

            'ENTIDADES
            lstEntidades.Clear()

            ' Entities are ordered by name (naEntidade), not by code, so the list is alphabetical.
            SU.glbSQL = "SELECT * FROM EntidadeExterna ORDER BY naEntidade "
            If Not SUSQL.supCreateRecordset(SU.glbSQL, _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        SULibrary.TipoRecordset.tpSnapShot, _
                                        SUSQL.glbPlataforma, _
                                        rst) Then
                Exit Sub
            End If
            If rst.EOF = False Then
                While rst.EOF = False
                    ' Entity codes are padded to four digits. For example, code 12 becomes "0012 -
                    ' " followed by the entity name.
                    lstEntidades.AddItem(VBLibrary.VB6Methods.Format6(CShort(rst!cdEntidade.Value), "0000", 0, 0) & " - " & rst!NaEntidade.Value, -1)
                    rst.MoveNext()
                End While
            End If
            rst.Close()

            lstMotivoCedencia.Clear()

            ' The same MotivoAfastamento table is loaded a second time, into the transfer-reason
            ' list, with one extra leading entry.
            SU.glbSQL = "SELECT * FROM MotivoAfastamento ORDER BY cdAfastamento"
            If Not SUSQL.supCreateRecordset(SU.glbSQL, _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        SULibrary.TipoRecordset.tpSnapShot, _
                                        SUSQL.glbPlataforma, _
                                        rst) Then
                Exit Sub
            End If
            If rst.EOF = False Then
                ' The "00 - Sem Afastamento" entry is added only when the table has at least one
                ' row. If the table is empty, this list stays empty.
                lstMotivoCedencia.AddItem("00 - Sem Afastamento", -1)
                While rst.EOF = False
                    lstMotivoCedencia.AddItem(VBLibrary.VB6Methods.Format6(CShort(rst!cdAfastamento.Value), "00", 0, 0) & " - " & rst!dsAfastamento.Value, -1)
                    rst.MoveNext()
                End While
            End If
            rst.Close()

            ' Indices 1 through 18 are filled here and index 0 is never set. The texts are padded
            ' with spaces to a common width of 29 characters; for example, "Alt.Salarial
            ' Atual/Retroativo" is exactly 29 characters.
            LocdsTipo(1) = "Admitidos                    "
            LocdsTipo(2) = "Demitidos                    "
            LocdsTipo(3) = "Cargo                        "
            LocdsTipo(4) = "Movto Função                 "
            LocdsTipo(5) = "Alt.Salarial Atual/Retroativo"
            LocdsTipo(6) = "Cedência Entidade            "
            LocdsTipo(7) = "Cedência Local               "
            LocdsTipo(8) = "Transf.Empresa/Filial/Local  "
            LocdsTipo(9) = "Agente Nocivo                "
            LocdsTipo(10) = "Afastamento                  "
            LocdsTipo(11) = "Faltas                       "
            LocdsTipo(12) = "Mvto Fxa Tempo               "
            LocdsTipo(13) = "Progr. 13º Slr               "
            LocdsTipo(14) = "Progr. Férias                "
            LocdsTipo(15) = "Vínculo                      "
            LocdsTipo(16) = "Mvto Escala                  "
            LocdsTipo(17) = "Mvto Fixo                    "
            LocdsTipo(18) = "Mvto Variavel                "

        Catch ex As Exception
            ' Every handler in this file sends its exceptions to supTrataErro with the VB Err
            ' object, not the caught exception.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Eventos de Formulário"

#Region "Eventos Comuns de Campo"

#Region "chk13Slr"

    ''' <summary>
    ''' Entering this checkbox also hides the hint message.
    ''' </summary>
    Public Sub chk13Slr_Enter()

        'OBJETIVO: MINTER SITUAÇÃO DE ENTRADA DE CAMPO
        'PARÂMETROS: NENHUM
        'RETORNO : NENHUM

        Try

            ' FORM.ActiveControl6 is the control that has focus when the event fires. It is passed
            ' on so that EntradaCampo acts on that control.
            Call EntradaCampo(FORM.ActiveControl6)

            'ESCONDE AS MENSAGENS
            lblMensagem.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chk13Slr_Leave()

        'OBJETIVO: MINTER SITUAÇÃO DE POS ENTRADA DE CAMPO
        'PARÂMETROS: NENHUM
        'RETORNO : NENHUM

        Try

            ' SaidaCampo gets the control that is losing focus, the counterpart of the
            ' EntradaCampo call on Enter.
            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkAberto"

    'VALIDA O CAMPO NA SAIDA
    Public Sub chkAberto_Leave()

        Try

            ' Unlike the other Leave handlers, this one validates the checkbox with supValidaCampo
            ' and does not call SaidaCampo.
            Call SU.supValidaCampo(chkAberto)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkAutorizado"
#End Region

#Region "chkAdmissao"

    'MOSTRA OS ADMITIDOS
    Public Sub chkAdmissao_Click()

        Try

            ' A checkbox Value of 1 means checked. The admissions frame follows that state.
            If chkAdmissao.Value = 1 Then
                fraAdmitidos.Visible = True
            Else
                fraAdmitidos.Visible = False
            End If

            'ESCONDE AS VERBAS
            fraDemitidos.Visible = False
            ' The other movement frames are hidden so that at most the admissions frame shows.
            ' fraFaixaTempo is not changed here.
            fraCedencia.Visible = False
            fraVerbas.Visible = False
            fraAltSalarial.Visible = False
            fraCedenciaRecebido.Visible = False
            fraAfastamento.Visible = False
            fraFaltas.Visible = False

            'Mensagens
            lblMensagem.Visible = True
            ' The hint tells the user that a double click selects every item in the list.
            lblMensagem.Caption = "Para Selecionar todos da lista de um Duplo Click"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkAdmissao_Enter()

        'OBJETIVO: Minter situação de entrada de campo
        'PARÂMETROS: Nenhum
        'RETORNO : Nenhum

        Try

            ' The Enter and Leave handlers of chkAdmissao only delegate to the common field entry
            ' and exit routines.
            Call EntradaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkAdmissao_Leave()

        'OBJETIVO: Minter situação de entrada de campo
        'PARÂMETROS: Nenhum
        'RETORNO : Nenhum

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkAfastamento"

    'MOSTRA OS AFASTAMENTOS
    Public Sub chkAfastamento_Click()

        Try

            'ESCONDE AS VERBAS
            fraAdmitidos.Visible = False
            fraDemitidos.Visible = False
            fraCedencia.Visible = False
            fraVerbas.Visible = False
            fraAltSalarial.Visible = False
            fraCedenciaRecebido.Visible = False

            ' The leave frame follows the checkbox state, after the other movement frames have
            ' been hidden.
            If chkAfastamento.Value = 1 Then
                fraAfastamento.Visible = True
            Else
                fraAfastamento.Visible = False
            End If


            ' Each click resets the date option to optDtAfastamento and hides the time-range
            ' frame, so earlier choices do not carry over.
            optDtAfastamento.Value = True
            fraFaixaTempo.Visible = False
            fraFaltas.Visible = False

            ' Without authorization, the CID checkbox and trgCID are both disabled and hidden.
            ' With it, both are shown and the checkbox is enabled. trgCID.Enabled is not set in
            ' that branch, so it keeps its previous value.
            If funVerificaAutorizacao() = False Then
                chkImprimeAfastamentoCID.Enabled = False
                trgCID.Enabled = False
                chkImprimeAfastamentoCID.Visible = False
                trgCID.Visible = False
            Else
                chkImprimeAfastamentoCID.Visible = True
                trgCID.Visible = True
                chkImprimeAfastamentoCID.Enabled = True
            End If

            'FUNCAO PARA VER SE O USUARIO TEM PERMISSOES DE ACESSO A INFORMACAO DO EXAME COM CID
            'ELE NAO PODE TER ACESSO NEM PERMISSAO NEGADA, OU PERMISSAO DE GRAVACAO
            'SÓ PODE COM AUTORIZACAO TEMPORARIA


            'Mensagens
            lblMensagem.Visible = True
            ' The hint is shown here too because leaves are chosen from a list.
            lblMensagem.Caption = "Para selecionar todos da lista dê um Duplo Click"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the user has no denial row for option 'menuMovimentoMTCID', and
    ''' either has no write-permission row or has a temporary authorization row. For example: no
    ''' denial row and a write-permission row, but no temporary authorization row, gives False. A
    ''' query that fails to open also gives False.
    ''' </summary>
    Private Function funVerificaAutorizacao() As Boolean

        Dim rstpermnegada As VBLibrary.DAORecordset
        Dim rstAuto As VBLibrary.DAORecordset

        ' This default does not decide the result, because every path below ends in an explicit
        ' Return.
        funVerificaAutorizacao = True


        'PRIMEIRO VERIFICA SE ELE TEM PERMISSAO NEGADA

        SU.glbSQL = "SELECT * FROM permissaonegada"
        ' The user code is concatenated without quotes, so it is treated as a numeric value in the
        ' SQL.
        SU.glbSQL = SU.glbSQL & " WHERE cdUsuario = " & SU.glbCdUsuario
        SU.glbSQL = SU.glbSQL & " AND chOpcao = 'menuMovimentoMTCID' "
        SU.glbSQL = SU.glbSQL & " AND tpPermissao = 1"

        If Not SUSQL.supCreateRecordset(SU.glbSQL, 0, SU.glbDatabase, SUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.tpSnapShot, SUSQL.glbPlataforma, rstpermnegada) Then
            Return False
        Else
            If rstpermnegada.EOF = False Then
                ' Any denial row with tpPermissao = 1 blocks access, whatever the other tables
                ' contain.
                Return False
            End If
        End If

        'DEPOIS VERIFICA SE ELE TEM PERMISSAO DE GRAVAÇÃO NA TELA


        SU.glbSQL = "SELECT * FROM PermissaoGravacaoExclusao"
        SU.glbSQL = SU.glbSQL & " WHERE cdUsuario = " & SU.glbCdUsuario
        SU.glbSQL = SU.glbSQL & " AND chOpcao = 'menuMovimentoMTCID'"
        SU.glbSQL = SU.glbSQL & " AND tpPermissao = 1"

        ' rstpermnegada is reused to hold the write-permission query.
        If Not SUSQL.supCreateRecordset(SU.glbSQL, 0, SU.glbDatabase, SUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.tpSnapShot, SUSQL.glbPlataforma, rstpermnegada) Then
            Return False
        Else
            ' A write-permission row alone is not enough. It sends the check on to the temporary
            ' authorization table.
            If rstpermnegada.EOF = False Then

                'SE TIVER VERIFICA SE TEM AUTORIZAÇÃO TEMPORÁRIA

                SU.glbSQL = "SELECT * FROM AutorizacaoTemporaria_Menu"
                SU.glbSQL = SU.glbSQL & " WHERE cdUsuario = " & SU.glbCdUsuario
                SU.glbSQL = SU.glbSQL & " AND chOpcao = 'menuMovimentoMTCID'"
                ' This query has no tpPermissao filter, so any row for this user and option counts
                ' as authorization.
                If Not SUSQL.supCreateRecordset(SU.glbSQL, 0, SU.glbDatabase, SUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.tpSnapShot, SUSQL.glbPlataforma, rstAuto) Then
                    Return False
                End If

                ' With no temporary authorization row, both recordsets are closed and access is
                ' refused.
                If rstAuto.EOF = True Then
                    rstAuto.Close()
                    rstpermnegada.Close()
                    Return False
                End If

                rstAuto.Close()

            End If

            rstpermnegada.Close()

            ' Reached in two cases: when there is no write-permission row, and when a temporary
            ' authorization was found.
            Return True

        End If


    End Function


    Public Sub chkAfastamento_Enter()

        'OBJETIVO: Minter situação de entrada de campo
        'PARÂMETROS: Nenhum
        'RETORNO : Nenhum

        Try

            ' These Enter and Leave handlers follow the same pattern as the other checkboxes and
            ' leave the hint message unchanged.
            Call EntradaCampo(FORM.ActiveControl6)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkAfastamento_Leave()

        'OBJETIVO: Minter situação de entrada de campo
        'PARÂMETROS: Nenhum
        'RETORNO : Nenhum

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkAfastInicio"


    Public Sub chkAfastInicio_Enter()

        'OBJETIVO: Minter situação de entrada de campo
        'PARÂMETROS: Nenhum
        'RETORNO : Nenhum

        Try

            ' chkAfastInicio only delegates focus handling; it has no click handler in this file.
            Call EntradaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkAfastInicio_Leave()

        'OBJETIVO: Minter situação de entrada de campo
        'PARÂMETROS: Nenhum
        'RETORNO : Nenhum

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkAfastFim"
#End Region

#Region "chkAgenteNocivo"

    Public Sub chkAgenteNocivo_Enter()

        Try

            ' Entering these movement checkboxes (agente nocivo, cargo, escala) hides the hint
            ' message. This differs from the admission, dismissal and leave checkboxes, whose
            ' Enter handlers leave it visible.
            Call EntradaCampo(FORM.ActiveControl6)
            'Mensagens
            lblMensagem.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkAgenteNocivo_Leave()

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkCargo"

    Public Sub chkCargo_Enter()

        Try

            Call EntradaCampo(FORM.ActiveControl6)
            'Mensagens
            lblMensagem.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkCargo_Leave()

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkCedenciaEntidade"

    ''' <summary>
    ''' The entity and transfer-reason lists, their labels, the payment frame and
    ''' fraCedenciaRecebido are shown whether the box is checked or not. Only fraCedencia and
    ''' fraOpcoes follow the checked state.
    ''' </summary>
    Public Sub chkCedenciaEntidade_Click()

        Try

            fraAdmitidos.Visible = False
            fraDemitidos.Visible = False
            ' The second "=" is a comparison, so Visible gets True exactly when Value is 1.
            fraCedencia.Visible = chkCedenciaEntidade.Value = 1
            fraOpcoes.Visible = chkCedenciaEntidade.Value = 1
            fraVerbas.Visible = False
            fraAltSalarial.Visible = False
            fraCedenciaRecebido.Visible = True
            lstEntidades.Visible = True
            lstMotivoCedencia.Visible = True
            fraPagto.Visible = True
            lblMotivoCedencia.Visible = True
            lblEntidade.Visible = True

            fraAfastamento.Visible = False
            fraFaltas.Visible = False
            fraFaixaTempo.Visible = False

            'Mensagens
            lblMensagem.Visible = True
            ' The hint applies to the entity and transfer-reason lists shown above.
            lblMensagem.Caption = "Para Selecionar todos da lista de um Duplo Click"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkCedenciaEntidade_Enter()

        Try

            Call EntradaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkCedenciaEntidade_Leave()

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkCedenciaLocal"

    ''' <summary>
    ''' Local transfer hides the entity-specific controls even when checked. fraAdmitidos,
    ''' fraDemitidos, fraAltSalarial and fraCedenciaRecebido are not touched, so they keep whatever
    ''' state earlier clicks left.
    ''' </summary>
    Public Sub chkCedenciaLocal_Click()

        Try

            fraCedencia.Visible = chkCedenciaLocal.Value = 1
            fraOpcoes.Visible = False
            fraVerbas.Visible = False
            lstEntidades.Visible = False
            lstMotivoCedencia.Visible = False
            fraPagto.Visible = False
            lblMotivoCedencia.Visible = False
            lblEntidade.Visible = False

            fraAfastamento.Visible = False
            fraFaltas.Visible = False
            fraFaixaTempo.Visible = False
            'Mensagens
            lblMensagem.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkCedenciaLocal_Enter()

        Try

            Call EntradaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkCedenciaLocal_Leave()

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkDemitidos"

    'MOSTRA OS Demitidos
    Public Sub chkDemitidos_Click()

        Try

            ' The dismissals frame follows the checkbox. The frames below are then hidden so the
            ' dismissals frame is the only movement frame left open.
            If chkDemitidos.Value = 1 Then
                fraDemitidos.Visible = True
            Else
                fraDemitidos.Visible = False
            End If

            'ESCONDE AS VERBAS
            fraAdmitidos.Visible = False
            fraVerbas.Visible = False
            fraCedencia.Visible = False
            fraAltSalarial.Visible = False
            fraCedenciaRecebido.Visible = False
            fraAfastamento.Visible = False
            fraFaltas.Visible = False

            'Mensagens
            lblMensagem.Visible = True
            lblMensagem.Caption = "Para Selecionar todos da lista de um Duplo Click"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkDemitidos_Enter()

        'OBJETIVO: Minter situação de entrada de campo
        'PARÂMETROS: Nenhum
        'RETORNO : Nenhum

        Try

            ' The same entry routine as the other checkboxes, applied to whichever control
            ' currently has focus.
            Call EntradaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkDemitidos_Leave()

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkEscala"
    Public Sub chkEscala_Enter()

        Try

            ' Entering the schedule checkbox clears the hint, like the other checkboxes that have
            ' no list to pick from.
            Call EntradaCampo(FORM.ActiveControl6)
            'Mensagens
            lblMensagem.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkEscala_Leave()

        Try

            Call SaidaCampo(FORM.ActiveControl6)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "chkFaltas"

    'MOSTRA AS FALTAS
    Public Sub chkFaltas_Click()

        Try

            'ESCONDE AS VERBAS
            fraAdmitidos.Visible = False
            fraDemitidos.Visible = False
            fraCedencia.Visible = False
            fraVerbas.Visible = False
            fraAltSalarial.Visible = False
            fraCedenciaRecebido.Visible = False
            fraAfastamento.Visible = False
            ' fraFaixaTempo is hidden here as well, so switching from leaves to absences does not
            ' leave the time-range frame visible.
            fraFaixaTempo.Visible = False

            ' The absences frame follows the checked state. It holds the absence list loaded in
            ' Carrega_Variaveis.
            If chkFaltas.Value = 1 Then
                fraFaltas.Visible = True
            Else
                fraFaltas.Visible = False
            End If

            'Mensagens
            lblMensagem.Visible = True
            ' The double-click hint is shown because absences are chosen from a list.
            lblMensagem.Caption = "Para Selecionar todos da lista de um Duplo Click"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region


#End Region


#End Region


End Class
