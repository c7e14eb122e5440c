' Holds the validation and maintenance logic for a screen built around an age-band grid. Cell
' edits are checked and written into the shared glfTabNovo rows (campo1 = lower bound "De", campo2
' = upper bound "Até", campo3 = granted percentage, campo4 = INSS percentage), and editing an
' upper bound also moves the lower bounds of the rows below it. The shared glfChecaFaixa flag
' tracks whether the edited row's upper bound is above 97. MontaFaixaDescricao turns an
' '@'-separated string from modGPLIB.ProcuraSalarioFaixa into a short description. subAjustaPK
' rebuilds the primary key of FaixaParticipacaoEmpresaFaixa through temporary columns, and
' SSTab1_Changing blocks tab changes that fail form validation.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SulLibrary
Imports SulLibrary.modSUSQL



Partial Public Class clrOperadoraConvenioSaude2
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs for each edited grid cell, and col picks the field of glfTabNovo(Row) to check and
    ''' store: 2 is the upper bound, 3 the granted percentage and 4 the INSS percentage. Setting
    ''' Cancel and leaving rejects the edit. Conversion errors on the cell text go to the Catch,
    ''' which reports them without setting Cancel.
    ''' </summary>
    Public Sub TrueGrid1_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrueGrid1.CellValidate

        ' Rotina que valida os valores preenchidos na grade de exibição da
        ' Tabela de Faixa de Percentual de Participação base na Empresa
        ' Ultima Alteracao: 04/04/2006
        ' . Migração para VB6
        ' Ultima Alteracao: 29/01/2004

        Try

            ' Before the column is handled, the flag is raised from the row's stored upper bound.
            ' For column 2 it is cleared and recomputed from the new value, and for the other
            ' columns this stored value decides it.
            If Val(glfTabNovo(Row).campo2) > 97 Then
                glfChecaFaixa = True
            End If
            Select Case col
                Case 2 ' Até?
                    glfChecaFaixa = False

                    ' Se o FAIXA preenchido
                    '========================
                    If Val(glfTabNovo(Row).campo1) <> 0 Then

                        ' Se Até for MENOR que o De?
                        If (Val(glfTabNovo(Row).campo1) > CDbl(Value)) Then
                            ' This check runs only when the row already has a nonzero lower bound.
                            ' For example, De 30 with Até typed as 25 gives 30 > 25, so the
                            ' message is shown and the edit is cancelled before anything is
                            ' stored.
                            supSMsgBox("Faixa Etária Até não pode ser menor que Faixa Etária De (" & Value & ").", 48)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    ' Aceita o preenchimento
                    '-----------------------
                    glfTabNovo(Row).campo2 = Value
                    ' The flag now follows the new upper bound. Typing 98 sets it, while typing 97
                    ' leaves it False because it was cleared when this case began.
                    If Val(glfTabNovo(Row).campo2) > 97 Then
                        glfChecaFaixa = True
                    End If

                    ' The first row has no previous row to take its lower bound from, so it is
                    ' handled separately and its De is forced to 0 after the rows below are
                    ' adjusted.
                    If Row = 1 Then

                        ' pode ser acrescentada uma nova linha no final da tabela
                        '------------------------------------
                        If VB6ArrayMethods.UBound6(glfTabNovo, 1) > Row Then
                            ' nao é a ultima linha do grid

                            ' Movimenta as linhas da tabela
                            '-------------------------------
                            Dim pintLoop As Short
                            Dim pdecValor As Short

                            ' The cell text is converted implicitly to Short under Option Strict
                            ' Off. Non-numeric text raises an error that ends in the Catch.
                            pdecValor = Value

                            ' Move a linha da tabela de trás para frente
                            '--------------------------------------------
                            For pintLoop = Row To VB6ArrayMethods.UBound6(glfTabNovo, 1) - 1

                                ' Cascade over every later row. A lower bound is replaced by Até +
                                ' 1 only when Até exceeds it by more than one. With Até 20, a row
                                ' with De 15 gives 20 > 16 and becomes 21, a row with De 19 gives
                                ' 20 > 20 (false) and keeps 19, and a row with De 25 is left
                                ' alone.
                                If pdecValor > Val(Val(glfTabNovo(pintLoop + 1).campo1)) + 1 Then
                                    glfTabNovo(pintLoop + 1).campo1 = pdecValor + 1
                                End If
                            Next pintLoop

                            ' pintLoop is reset to 1 so that pintLoop + 1 addresses row 2, the row
                            ' right after the edited first row.
                            pintLoop = 1
                            ' This closes a gap below the first band. Até 20 with row 2 De 30
                            ' gives 30 - 20 = 10 > 1, so row 2 De becomes 21.
                            If (Val(glfTabNovo(pintLoop + 1).campo1) - CDbl(Value)) > 1 Then
                                glfTabNovo(pintLoop + 1).campo1 = CDbl(Value) + 1
                            End If

                            ' Equal bounds would overlap. Até 20 with row 2 De 20 gives 0, so row
                            ' 2 De becomes 21. A difference of exactly 1 (De 21) is left as is.
                            If (Val(glfTabNovo(pintLoop + 1).campo1) - CDbl(Value)) = 0 Then
                                glfTabNovo(pintLoop + 1).campo1 = CDbl(Value) + 1


                            End If

                            ' An empty lower bound in row 2 is filled with Até + 1, so the next
                            ' band starts right after the first one.
                            If Trim(glfTabNovo(pintLoop + 1).campo1) = "" Then
                                glfTabNovo(pintLoop + 1).campo1 = CDbl(Value) + 1
                            End If

                        End If

                        ' Row 1 always starts at 0, whatever was previously stored in its De.
                        glfTabNovo(Row).campo1 = Val(0)


                    Else

                        ' pode ser acrescentada uma nova linha no final da tabela
                        '------------------------------------
                        If VB6ArrayMethods.UBound6(glfTabNovo, 1) > Row Then
                            ' nao é a ultima linha do grid

                            ' Movimenta as linhas da tabela
                            '-------------------------------
                            Dim pintLoop As Short
                            Dim pdecValor As Short

                            pdecValor = Value

                            ' Move a linha da tabela de trás para frente
                            '--------------------------------------------
                            For pintLoop = Row To VB6ArrayMethods.UBound6(glfTabNovo, 1) - 1
                                ' This is the same cascade used for the first row. Every later row
                                ' whose De is more than one below the new Até is moved to Até + 1.
                                If pdecValor > Val(glfTabNovo(pintLoop + 1).campo1) + 1 Then
                                    glfTabNovo(pintLoop + 1).campo1 = pdecValor + 1
                                End If
                            Next pintLoop


                            ' The next row (Row + 1) gets the same gap rule as row 2 does above.
                            ' For example, Até 40 with next De 55 gives 15 > 1, so next De becomes
                            ' 41.
                            If (glfTabNovo(Row + 1).campo1 - CDbl(Value)) > 1 Then
                                glfTabNovo(Row + 1).campo1 = CDbl(Value) + 1
                            End If

                            ' A next De equal to the new Até, such as 40 and 40, is moved to 41 so
                            ' the two bands do not share an age.
                            If Val(glfTabNovo(Row + 1).campo1) - CDbl(Value) = 0 Then
                                glfTabNovo(Row + 1).campo1 = CDbl(Value) + 1

                            End If

                        End If

                        ' Se o ATE for MENOR que o DE?
                        If CDbl(Value) < Val(glfTabNovo(Row).campo1) Then
                            ' The Até is compared with the row's current lower bound, before that
                            ' bound is recomputed from the previous row on the next step. For
                            ' example, De 21 with Até 18 is rejected.
                            supSMsgBox("Até não pode ser menor que De (" & Value & ").", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Coloca o De como o Até anterior + 1
                        '----------------------------------------
                        glfTabNovo(Row).campo1 = Val(glfTabNovo(Row - 1).campo2) + 1
                    End If

                    If Trim(Value) = "" Then
                        glfTabNovo(Row).campo2 = "0"
                    End If

                    ' Campo 2
                    glfTabNovo(Row).campo2 = Value
                Case 3 ' percentual Concedido

                    ' The test compares text, so the rejection applies to the cell text "0" as
                    ' typed. Any other text is stored in campo3.
                    If Value = "0" Then

                        supSMsgBox("O valor deste campo deve ser preenchido com um valor maior que zero.", 48)

                        Cancel = True
                        Exit Sub
                    End If
                    ' Campo 3
                    glfTabNovo(Row).campo3 = Value


                ' Values above 100 are rejected. For example, 100 is stored in campo4, while 100.5
                ' shows the message and cancels the edit.
                Case 4 ' percentual do inss

                    'verifica se o valor digitado é maior que 100
                    If CDbl(Value) > 100 Then
                        supSMsgBox("Percentual do INSS (Dependente) não pode ser maior que 100% (" & Value & ").", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    If Trim(Value) = "" Then
                        glfTabFaixa(Row).campo4 = "0"
                    End If

                    ' Campo 4
                    glfTabNovo(Row).campo4 = Value

            End Select

            'Força proxima coluna
            TrueGrid1.Refresh(0)

        Catch ex As Exception
            ' Errors from any column, including conversion of cell text, are reported through
            ' supTrataErro with Err. The edit is not cancelled here.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a description from the '@'-separated string returned for the given structure, group
    ''' and sequence. For example, "1@2@A@B" yields "A B": the first two fields are read off and
    ''' skipped, then the third field and the text after the third '@' are joined with a space.
    ''' </summary>
    Private Function MontaFaixaDescricao(ByVal PcdEstruturaSalarial As Short, _
                                          ByVal PGrupoFaixaSalarial As Short, _
                                          ByVal PSequenciaFaixa As Short) As String

        ' Função que seleciona Descrições de Estrutura Salarial, Grupo e Código
        ' de Faixa.
        ' Ultima Alteração: 24-10-2001

        Dim strSalario As String
        Dim strConteudo As String
        Dim strDadoaux As String
        Dim vntDadoEstruturaSalarial As Object
        Dim vntDadoGrupoFaixaSalarial As Object
        Dim intPosicao As Short

        ' The lookup is called with an empty fourth argument. An empty result makes the function
        ' return an empty description right away.
        strSalario = modGPLIB.ProcuraSalarioFaixa(PcdEstruturaSalarial, PGrupoFaixaSalarial, PSequenciaFaixa, "")

        strDadoaux = ""

        If strSalario = "" Then
            MontaFaixaDescricao = ""
            Exit Function
        End If

        ' Each step reads the field before the next '@' and keeps the rest of the string. The
        ' input therefore needs at least three '@' separators, otherwise Mid receives a negative
        ' length and raises an error. That error reaches the caller because this function has no
        ' handler.
        vntDadoEstruturaSalarial = CShort(Mid(strSalario, 1, InStr(strSalario, "@") - 1))
        strSalario = Mid(strSalario, InStr(strSalario, "@") + 1)

        vntDadoGrupoFaixaSalarial = Mid(strSalario, 1, InStr(strSalario, "@") - 1)
        strSalario = Mid(strSalario, InStr(strSalario, "@") + 1)

        ' With "A@B" left at this point, the text after '@' ("B") goes to strDadoaux first, and
        ' only then is strSalario cut to the text before '@' ("A"). The order matters because the
        ' next line overwrites strSalario.
        strDadoaux = Mid(strSalario, InStr(strSalario, "@") + 1)
        strSalario = Mid(strSalario, 1, InStr(strSalario, "@") - 1)

        strConteudo = strSalario & " " & strDadoaux

        MontaFaixaDescricao = strConteudo

    End Function

    ''' <summary>
    ''' Rebuilds the primary key of FaixaParticipacaoEmpresaFaixa when cdEstruturaSalarial is
    ''' nullable. It drops the key, adds temporary columns, copies cdEstruturaSalarial into one of
    ''' them and drops the three original columns. It then re-adds them as NOT NULL DEFAULT 0,
    ''' recreates the key, copies cdEstruturaSalarial back and drops the temporary columns.
    ''' </summary>
    Private Sub subAjustaPK()

        ' Delinquencia
        ' . Realiza delinquencias geradas por erros no banco de dados

        Dim rsPKFFPE As DAORecordset

        ' The empty Catch discards any error, so a failure partway through stops the sequence
        ' without any report to the user.
        Try

            'Ver se pk está ligada a coluna cdEstruturaSalarial

            If supCreateRecordset("SELECT name, isnullable " & vbCrLf & _
                                  "                            FROM syscolumns " & vbCrLf & _
                                  "                           WHERE name = 'cdEstruturaSalarial'" & vbCrLf & _
                                  "                             AND id   = (" & vbCrLf & _
                                  "                                           SELECT id " & vbCrLf & _
                                  "                                             FROM sysobjects " & vbCrLf & _
                                  "                                            WHERE name = 'FaixaParticipacaoEmpresaFaixa'" & vbCrLf & _
                                  "                                        ) " & vbCrLf & _
                                  "                             AND isnullable = 1 ", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, _
                                  glbPlataforma, rsPKFFPE) Then
                ' The rebuild runs only when the system-catalog query finds the column with
                ' isnullable = 1. Once the column has been re-added as NOT NULL, the query returns
                ' no row and nothing is done.
                If Not rsPKFFPE.EOF Then

                    ' The key constraint is dropped first because the columns it covers are
                    ' dropped further down. If this statement fails, none of the later steps run.
                    If supCreateRecordset(" ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                          "                                  DROP CONSTRAINT PK_FaixaParticipacaoEmpresaFaixa ", _
                                          TipoExecucao.teTransacaoTMP, _
                                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                        'Repassar dados para colunas temporarias

                        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "cdEstruturaSalarialtmp", "", TipoExecucao.teTODOS) Then
                            ' Each temporary column is added only when AuditaBaseDados returns
                            ' False for it. A failed ALTER sets glbRelatorioCancelado = True, but
                            ' the sequence still continues.
                            If supCreateRecordset(" ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                  "                                       ADD COLUMN cdEstruturaSalarialtmp smallint ", _
                                                  TipoExecucao.teTransacaoBPR, _
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                            Else
                                ' não atendido
                                glbRelatorioCancelado = True
                            End If
                        End If

                        ' This step follows the same rule as the one above, here for the temporary
                        ' column nrSequenciaFaixatmp.
                        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "nrSequenciaFaixatmp", "", TipoExecucao.teTODOS) Then
                            If supCreateRecordset(" ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                  "                                       ADD COLUMN nrSequenciaFaixatmp smallint ", _
                                                  TipoExecucao.teTransacaoBPR, _
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                            Else
                                ' não atendido
                                glbRelatorioCancelado = True
                            End If
                        End If

                        ' This step follows the same rule, here for the temporary column
                        ' cdGrupoFaixaSalarialtmp.
                        If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "cdGrupoFaixaSalarialtmp", "", TipoExecucao.teTODOS) Then
                            If supCreateRecordset(" ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                  "                                       ADD COLUMN cdGrupoFaixaSalarialtmp smallint ", _
                                                  TipoExecucao.teTransacaoBPR, _
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                            Else
                                ' não atendido
                                glbRelatorioCancelado = True
                            End If
                        End If

                        ' atualiza coluna temporaria com dados das colunas a serem retiradas
                        '=====================================================================
                        If supCreateRecordset("UPDATE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                              "                             SET cdEstruturaSalarialtmp = cdEstruturaSalarial", _
                                              TipoExecucao.teTODOS, _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                            ' Limpa coluna definitivas
                            '=========================
                            supCreateRecordset("ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                "                                 DROP COLUMN cdEstruturaSalarial", _
                                                TipoExecucao.teTODOS, _
                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma)

                            ' The three original key columns are dropped only when the UPDATE
                            ' above succeeded. They are dropped even if glbRelatorioCancelado was
                            ' set while adding the temporary columns.
                            supCreateRecordset("ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                "                                 DROP COLUMN nrSequenciaFaixa", _
                                                TipoExecucao.teTODOS, _
                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma)

                            supCreateRecordset("ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                "                                 DROP COLUMN cdGrupoFaixaSalarial", _
                                                TipoExecucao.teTODOS, _
                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma)


                            ' Retorna estrutura definitiva
                            '===============================

                            If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "cdEstruturaSalarial", "", TipoExecucao.teTODOS) Then
                                ' The columns are re-added as NOT NULL DEFAULT 0 so that existing
                                ' rows receive 0 and the columns can take part in the primary key
                                ' that follows.
                                If supCreateRecordset(" ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                      "                                       ADD COLUMN cdEstruturaSalarial smallint NOT NULL DEFAULT 0", _
                                                      TipoExecucao.teTransacaoBPR, _
                                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                                Else
                                    ' não atendido
                                    glbRelatorioCancelado = True
                                End If
                            End If

                            ' This follows the same rule: the column is added when AuditaBaseDados
                            ' returns False, and a failure sets glbRelatorioCancelado.
                            If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "nrSequenciaFaixa", "", TipoExecucao.teTODOS) Then
                                If supCreateRecordset(" ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                      "                                       ADD COLUMN nrSequenciaFaixa smallint NOT NULL DEFAULT 0", _
                                                      TipoExecucao.teTransacaoBPR, _
                                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                                Else
                                    ' não atendido
                                    glbRelatorioCancelado = True
                                End If
                            End If

                            ' Once this last column is in place, the key is recreated WITH NOCHECK
                            ' as a clustered key over cdOperadora, cdPlano, dtMesAno, vlDe and the
                            ' three re-added columns.
                            If Not AuditaBaseDados("GP", "FaixaParticipacaoEmpresaFaixa", "cdGrupoFaixaSalarial", "", TipoExecucao.teTODOS) Then
                                If supCreateRecordset(" ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                      "                                       ADD COLUMN cdGrupoFaixaSalarial smallint NOT NULL DEFAULT 0", _
                                                      TipoExecucao.teTransacaoBPR, _
                                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                                Else
                                    ' não atendido
                                    glbRelatorioCancelado = True
                                End If
                            End If

                            ' cria PK
                            supCreateRecordset("ALTER TABLE FaixaParticipacaoEmpresaFaixa WITH NOCHECK " & vbCrLf & _
                                                "                                  ADD CONSTRAINT PK_FaixaParticipacaoEmpresaFaixa PRIMARY KEY CLUSTERED" & vbCrLf & _
                                                "                                  (cdOperadora, cdPlano, dtMesAno, vlDe, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa)" & vbCrLf & _
                                                "                             ON [PRIMARY]", _
                                                TipoExecucao.teTODOS, _
                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma)


                            ' repassa dados para estrutura definitiva
                            '========================================
                            If supCreateRecordset("UPDATE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                  "                             SET cdEstruturaSalarial = cdEstruturaSalarialtmp ", _
                                                  TipoExecucao.teTODOS, _
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma) Then

                                ' limpeza colunas temporarias
                                '============================
                                supCreateRecordset("ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                    "                                 DROP COLUMN cdEstruturaSalarialtmp", _
                                                    TipoExecucao.teTODOS, _
                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma)

                                ' The temporary columns are dropped only when copying
                                ' cdEstruturaSalarialtmp back into cdEstruturaSalarial succeeded.
                                ' Otherwise all three temporary columns stay in the table.
                                supCreateRecordset("ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                    "                                 DROP COLUMN nrSequenciaFaixatmp", _
                                                    TipoExecucao.teTODOS, _
                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma)

                                supCreateRecordset("ALTER TABLE FaixaParticipacaoEmpresaFaixa " & vbCrLf & _
                                                    "                                 DROP COLUMN cdGrupoFaixaSalarialtmp", _
                                                    TipoExecucao.teTODOS, _
                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trTransaction, glbPlataforma)

                            End If

                        End If
                    End If
                End If
            End If

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Handles a tab change. When modRotinasForms.ValidaTab returns False for the form and SSTab1,
    ''' the change is cancelled and the current tab stays selected.
    ''' </summary>
    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        ' Tratamento de troca de abas
        ' Ultima Alteração: 29/08/2005

        Try
            If Not modRotinasForms.ValidaTab(Me.Form, SSTab1) Then
                Cancel = True
                Exit Sub
            End If

        Catch ex As Exception
            ' Any error raised during validation is reported through supTrataErro, and Cancel
            ' keeps whatever value it had.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#Region " Treegrid Component Arrays "
    Private glfTabelaTemp As String = ""
#End Region

#Region " Variaveis Faixa etária "
#End Region


    ''' <summary>
    ''' Passes the hosting form to the SUControlador base constructor, which receives it as parForm.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region " Código dos Controles "

#End Region

End Class
