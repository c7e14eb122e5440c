' Upgrades the database to version 5180114 inside one transaction. It adds three eSocial columns
' to HistoricoCedencia, calls Atualiza_TCE_Versao, registers the S-2300 initial-load event if it
' is absent, and rebuilds the type-2 entries of ESOCIAL_DIAGNOSTICO. The rebuild shares the module
' counter locID with zzzInsere_Diagnostico, which takes the next ID from it on each insert, so the
' counter must be seeded from the table's highest ID before the first insert. Failed statements
' inside these steps are logged or ignored and do not stop the upgrade. Only a runtime error or a
' False from the version stamps leads to rollback and the cancel flag.
Imports SULibrary
Imports VBLibrary

Module ESocialSchemaUpgrade5180114

  ''' <summary>
  ''' Running ID counter shared by VI_AjustaTabelaDiagnostico, which seeds it from max(id), and
  ''' zzzInsere_Diagnostico, which increments it before each insert. It is module state, so its
  ''' value carries over between calls.
  ''' </summary>
  Private locID As Integer

  ''' <summary>
  ''' The four steps are Subs that return no status, so commit versus rollback depends only on the
  ''' two version stamps and on runtime errors.
  ''' </summary>
  Public Sub AtualizaVersao5180114()

    ' Runs before On Error GoTo PeguE, so an error while reading the reference date goes straight
    ' to the caller without rollback or the cancel flag; no transaction is open yet at that point.
    glbDtRef = LeDataReferencia

    ' From here on, any runtime error jumps to PeguE. The label is also reached by falling through
    ' when a version stamp returns False.
    On Error GoTo PeguE

    'Inicia a Transação
    supBeginTrans()

    ' Schema changes on the company connection; a failed ALTER is logged and the step carries on
    ' with the next column.
    subAlterarHistoricoCedenciaESocial()

    Atualiza_TCE_Versao()

    ' Adds the S-2300 event row only when none exists, so running it again inserts nothing.
    Call VI_Adiciona_eSocial_CargaInicialS2300()

    ' Skips all its work when the 'Cessão Pessoal-Tomador' row it inserts is already present, so a
    ' completed rebuild is not repeated on a later run.
    Call VI_AjustaTabelaDiagnostico()

    'Atualiza o Banco de Dados
    '-------------------------
    If supAtualizaVersao(5180114, 5180114) Then
      ' Reached only after the database-level stamp succeeds; both stamps must return True for the
      ' commit.
      If AtualizaVersaoEmpresa(5180114, 5180114) Then
        supCommitTrans()
        Exit Sub
      End If
    End If

' Shared exit for runtime errors and failed stamps. supRollback is called for the transaction
' opened above, and glbRelatorioCancelado tells the caller the run did not complete.
PeguE:
    supRollback()
    glbRelatorioCancelado = True

  End Sub

  ''' <summary>
  ''' Writes glbSQL, followed by the current Err number and description, to locFile. Callers set
  ''' glbSQL to the statement that failed just before calling this, so each logged error sits next
  ''' to its SQL.
  ''' </summary>
  Private Sub subTrataErro()
    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
  End Sub
  ''' <summary>
  ''' The three columns are declared without NOT NULL or a default, so existing rows hold NULL in
  ''' them. Each check-and-ALTER pair is independent: a failed ALTER is logged and the next column
  ''' is still tried.
  ''' </summary>
  Private Sub subAlterarHistoricoCedenciaESocial()

    ' The ALTER runs only when AuditaBaseDados_AuditaDB returns False for this table and column;
    ' the same guard precedes each of the three columns.
    If Not AuditaBaseDados_AuditaDB("GP", "HistoricoCedencia", "CD_MATRICULA_ESOCIAL", "", 0) Then
      glbSQL = "ALTER TABLE HistoricoCedencia ADD CD_MATRICULA_ESOCIAL VARCHAR(30) "
      If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
        subTrataErro()
      End If
    End If

    If Not AuditaBaseDados_AuditaDB("GP", "HistoricoCedencia", "DT_ADMISSAO_ESOCIAL", "", 0) Then
      glbSQL = "ALTER TABLE HistoricoCedencia ADD DT_ADMISSAO_ESOCIAL DATETIME "
      If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
        subTrataErro()
      End If
    End If

    If Not AuditaBaseDados_AuditaDB("GP", "HistoricoCedencia", "CD_CATEGORIA_ESOCIAL", "", 0) Then
      glbSQL = "ALTER TABLE HistoricoCedencia ADD CD_CATEGORIA_ESOCIAL SMALLINT "
      If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
        subTrataErro()
      End If
    End If

  End Sub
  ''' <summary>
  ''' Replaces the type-2 diagnostic tree in three stages. It deletes the old type-2 rows together
  ''' with their user data, seeds locID from the highest remaining ID, then inserts the new rows one
  ''' by one through zzzInsere_Diagnostico. All of this runs on glbDataBaseODBC, not on the company
  ''' connection used by the other steps.
  ''' </summary>
  Private Sub VI_AjustaTabelaDiagnostico()

    'Verifica se a tabela de diagnóstico já foi incisidade com esta alterações
    If Not supExisteSQL("SELECT 1 FROM ESOCIAL_DIAGNOSTICO WHERE NM_CAMPO = 'Cessão Pessoal-Tomador'", 0, glbDataBaseODBC) Then

      'Deleta informações
      supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario_Conteudo WHERE ID_DIAGNOSTICO_USUARIO in (select ID from eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2))", 0, glbDataBaseODBC)
      ' The deletes run from the innermost table outward (user content, then user rows, then the
      ' diagnostics), so no remaining row refers to a removed diagnostic. The results of these
      ' three statements are not checked.
      supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2)", 0, glbDataBaseODBC)

      ' Removes every type-2 diagnostic, including rows the new set does not recreate, before the
      ' inserts below.
      supExecutaSQL("DELETE FROM eSocial_Diagnostico WHERE Tp_diagnostico = 2", 0, glbDataBaseODBC)

      'Pega o ennumerate para proximo campo
      locID = 0
      ' max(id) is read after the deletions, so IDs freed at the top of the range are given out
      ' again. COALESCE turns an empty table into 0, making the first new ID 1. For example, with
      ' max(id) = 40 the first insert gets 41 and the 78th gets 118. If this query fails, nothing
      ' is inserted, but the deletions above stay in the transaction.
      If supCreateRecordset("SELECT COALESCE(max(id), 0) as Id FROM ESOCIAL_DIAGNOSTICO  ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenStatic, glbPlataforma, snpWork) = True Then

        ' The aggregate always returns one row, so EOF is not expected; if it did occur, locID
        ' would stay at 0.
        If Not snpWork.EOF Then locID = snpWork("ID").Value
        snpWork.Close()

        'Insere item como diagnositco de Cessão
        If zzzInsere_Diagnostico(2, 1, 0, 0, 0, 0, "Registro de Pessoa") Then
          ' Each insert runs only if the previous one returned True. The first failure stops all
          ' later rows, while the rows already inserted remain. The Sub reports nothing, and the
          ' upgrade still goes on to the version stamps.
          If zzzInsere_Diagnostico(2, 1, 1, 0, 0, 1, "Pessoal") Then
            ' Passing "" as the rule stores an empty NM_REGRA. Heading rows that omit the
            ' argument, like the two above, get the default "ValidaCampo".
            If zzzInsere_Diagnostico(2, 1, 1, 1, 0, 2, "Informações Pessoais", , "") Then
              ' The arguments are type, functionality, group, subgroup, field code, order and
              ' name, then the skipped IN_VALIDA and the rule name. Rows with zeros in the
              ' trailing codes head a level: (2,1,0,0) names functionality 1, (2,1,1,0) its group
              ' 1, and (2,1,1,1) with field code 0 its subgroup 1. Rows with a nonzero field code,
              ' such as 338 for Nome, sit under that subgroup.
              If zzzInsere_Diagnostico(2, 1, 1, 1, 338, 3, "Nome", , "NomePessoa") Then
                If zzzInsere_Diagnostico(2, 1, 1, 1, 317, 4, "Apelido") Then
                  If zzzInsere_Diagnostico(2, 1, 1, 1, 8, 5, "Data de Nascimento", , "DataNascimentoPessoa") Then
                    If zzzInsere_Diagnostico(2, 1, 1, 1, 16, 6, "Cidade e País de Nascimento", , "ValidaNacionalidadePessoa") Then
                      If zzzInsere_Diagnostico(2, 1, 1, 1, 22, 7, "Nome do Pai", , "NomeGeral") Then
                        If zzzInsere_Diagnostico(2, 1, 1, 1, 23, 8, "Nome da Mãe", , "NomeGeral") Then
                          If zzzInsere_Diagnostico(2, 1, 1, 1, 14, 9, "Estado Civil", , "EstadoCivil") Then
                            If zzzInsere_Diagnostico(2, 1, 1, 1, 339, 10, "Tipo de Deficiência", , "TipoDeficienciaPessoa") Then
                              If zzzInsere_Diagnostico(2, 1, 1, 1, 41, 11, "Telefone", , "TelefonesPessoa") Then
                                If zzzInsere_Diagnostico(2, 1, 2, 0, 0, 1, "Documento") Then
                                  If zzzInsere_Diagnostico(2, 1, 2, 1, 0, 2, "CPF") Then
                                    If zzzInsere_Diagnostico(2, 1, 2, 1, 13, 3, "CPF", , "ValidarCPF") Then
                                      If zzzInsere_Diagnostico(2, 1, 2, 2, 0, 4, "CTPS") Then
                                        If zzzInsere_Diagnostico(2, 1, 2, 2, 9, 5, "Número", , "CTPSPessoa") Then
                                          If zzzInsere_Diagnostico(2, 1, 2, 2, 10, 6, "Série", , "CTPSPessoa") Then
                                            If zzzInsere_Diagnostico(2, 1, 2, 2, 11, 7, "UF", , "CTPSPessoa") Then
                                              If zzzInsere_Diagnostico(2, 1, 2, 2, 29, 8, "Data de Expedição", , "CTPSPessoa") Then
                                                If zzzInsere_Diagnostico(2, 1, 2, 3, 0, 1, "PIS/PASEP") Then
                                                  If zzzInsere_Diagnostico(2, 1, 2, 3, 12, 2, "Número", , "NumeroPIS") Then
                                                    If zzzInsere_Diagnostico(2, 1, 2, 3, 37, 3, "Data de Cadastro") Then
                                                      If zzzInsere_Diagnostico(2, 1, 2, 4, 0, 1, "Identidade") Then
                                                        If zzzInsere_Diagnostico(2, 1, 2, 4, 18, 2, "Número", , "ValidarRG") Then
                                                          If zzzInsere_Diagnostico(2, 1, 2, 4, 26, 3, "Orgão Emissor", , "ValidarRG") Then
                                                            If zzzInsere_Diagnostico(2, 1, 2, 4, 27, 4, "UF") Then
                                                              If zzzInsere_Diagnostico(2, 1, 2, 4, 28, 5, "Data de Expedição") Then
                                                                If zzzInsere_Diagnostico(2, 1, 2, 5, 0, 1, "Registro Nacional de Estrangiero (RNE)") Then
                                                                  If zzzInsere_Diagnostico(2, 1, 2, 5, 69, 2, "Orgão Emissor", , "ValidarRNE") Then
                                                                    If zzzInsere_Diagnostico(2, 1, 2, 6, 0, 1, "Ordem de Classe (OC)") Then
                                                                      If zzzInsere_Diagnostico(2, 1, 2, 6, 340, 2, "Orgão Emissor", , "ValidarOC") Then
                                                                        If zzzInsere_Diagnostico(2, 1, 2, 7, 0, 1, "Carteira Nacional de Habilitação (CNH)") Then
                                                                          If zzzInsere_Diagnostico(2, 1, 2, 7, 341, 2, "UF da CNH", , "ValidarCNH") Then
                                                                            If zzzInsere_Diagnostico(2, 1, 2, 7, 46, 3, "Data de Validade da CNH", , "ValidarCNH") Then
                                                                              If zzzInsere_Diagnostico(2, 1, 2, 7, 334, 4, "Categoria da CNH", , "ValidarCNH") Then
                                                                                If zzzInsere_Diagnostico(2, 1, 3, 0, 0, 1, "Endereço") Then
                                                                                  If zzzInsere_Diagnostico(2, 1, 3, 1, 0, 2, "Endereço") Then
                                                                                    If zzzInsere_Diagnostico(2, 1, 3, 1, 4, 3, "Tipo de Logradouro", , "ValidarEndereco") Then
                                                                                      If zzzInsere_Diagnostico(2, 1, 3, 1, 112, 4, "Endereço", , "ValidarEndereco") Then
                                                                                        If zzzInsere_Diagnostico(2, 1, 3, 1, 116, 5, "CEP", , "ValidarEndereco") Then
                                                                                          If zzzInsere_Diagnostico(2, 1, 3, 1, 113, 6, "Cidade", , "ValidarEndereco") Then
                                                                                            If zzzInsere_Diagnostico(2, 1, 3, 1, 115, 7, "UF", , "ValidarEndereco") Then
                                                                                              If zzzInsere_Diagnostico(2, 1, 4, 0, 0, 1, "Formação") Then
                                                                                                If zzzInsere_Diagnostico(2, 1, 4, 1, 0, 2, "Grau de Instrução") Then
                                                                                                  If zzzInsere_Diagnostico(2, 1, 4, 1, 15, 3, "Grau de Instrução", , "ValidaFormacao") Then
                                                                                                    ' Functionality 2 begins. NR_ORDEM values are stored
                                                                                                    ' exactly as passed and are not consecutive in this
                                                                                                    ' group, for example 4, 7, 8, then 2 for Escala.
                                                                                                    If zzzInsere_Diagnostico(2, 2, 0, 0, 0, 0, "Registro de Contrato") Then
                                                                                                      If zzzInsere_Diagnostico(2, 2, 1, 0, 0, 1, "Contrato") Then
                                                                                                        If zzzInsere_Diagnostico(2, 2, 1, 1, 0, 4, "Contrato") Then
                                                                                                          If zzzInsere_Diagnostico(2, 2, 1, 1, 68, 7, "Indicativo de Provimento", , "PosseCargo") Then
                                                                                                            If zzzInsere_Diagnostico(2, 2, 1, 1, 68, 8, "Tipo de Provimento", , "PosseCargo") Then
                                                                                                              If zzzInsere_Diagnostico(2, 2, 1, 2, 0, 2, "Escala") Then
                                                                                                                If zzzInsere_Diagnostico(2, 2, 1, 2, 77, 3, "Escala de Trabalho", , "EscalaDeHorario") Then
                                                                                                                  If zzzInsere_Diagnostico(2, 2, 1, 3, 0, 4, "Cargo") Then
                                                                                                                    If zzzInsere_Diagnostico(2, 2, 1, 3, 68, 5, "Data de Posse do Cargo", , "PosseCargo") Then
                                                                                                                      If zzzInsere_Diagnostico(2, 2, 1, 3, 68, 6, "Data de Nomeação", , "PosseCargo") Then
                                                                                                                        If zzzInsere_Diagnostico(2, 2, 1, 4, 0, 9, "Vínculo") Then
                                                                                                                          If zzzInsere_Diagnostico(2, 2, 1, 4, 59, 10, "Data de opção do FGTS", , "ValidarVinculo") Then
                                                                                                                            If zzzInsere_Diagnostico(2, 2, 1, 4, 64, 11, "Tipo de Regime de Contrato", , "ValidarVinculo") Then
                                                                                                                              If zzzInsere_Diagnostico(2, 2, 1, 4, 64, 12, "Tipo de Previdência", , "ValidarVinculo") Then
                                                                                                                                If zzzInsere_Diagnostico(2, 2, 1, 4, 342, 13, "Categoria do Trabalhador", , "ValidarVinculo") Then
                                                                                                                                  If zzzInsere_Diagnostico(2, 3, 0, 0, 0, 0, "Registro de Dependentes") Then
                                                                                                                                    If zzzInsere_Diagnostico(2, 3, 1, 0, 0, 1, "Dependentes", , "") Then
                                                                                                                                      If zzzInsere_Diagnostico(2, 3, 1, 1, 0, 2, "Pessoal", , "") Then
                                                                                                                                        If zzzInsere_Diagnostico(2, 3, 1, 1, 111, 3, "Relação de Dependência", , "TipoDependente") Then
                                                                                                                                          If zzzInsere_Diagnostico(2, 3, 1, 1, 338, 4, "Nome do Dependente", , "NomeDependente") Then
                                                                                                                                            If zzzInsere_Diagnostico(2, 3, 1, 1, 8, 5, "Nascimento Dependente", , "DataNascimentoDependente") Then
                                                                                                                                              If zzzInsere_Diagnostico(2, 3, 1, 2, 0, 6, "Documento", , "") Then
                                                                                                                                                If zzzInsere_Diagnostico(2, 3, 1, 2, 13, 7, "CPF Dependente", , "CPFDependente") Then
                                                                                                                                                  If zzzInsere_Diagnostico(2, 4, 0, 0, 0, 0, "Movimento") Then
                                                                                                                                                    If zzzInsere_Diagnostico(2, 4, 1, 0, 0, 1, "Movimento de Múltiplo Vínculo", , "") Then
                                                                                                                                                      If zzzInsere_Diagnostico(2, 4, 1, 1, 0, 2, "Dados", , "") Then
                                                                                                                                                        If zzzInsere_Diagnostico(2, 4, 1, 1, 342, 3, "Categoria do Trabalhador", , "ValidarVinculoMV") Then
                                                                                                                                                          ' This heading is the row the guard at the top of
                                                                                                                                                          ' the Sub looks for, and it comes near the end of
                                                                                                                                                          ' the chain. If the chain breaks before this point,
                                                                                                                                                          ' the guard finds no match, and the next run deletes
                                                                                                                                                          ' and rebuilds the whole type-2 set again.
                                                                                                                                                          If zzzInsere_Diagnostico(2, 4, 2, 0, 0, 4, "Cessão Pessoal-Tomador", , "") Then
                                                                                                                                                            If zzzInsere_Diagnostico(2, 4, 2, 1, 0, 5, "Dados", , "") Then
                                                                                                                                                              ' The three cession fields share field code 999 and
                                                                                                                                                              ' rule ValidarCedencia; only their order and name
                                                                                                                                                              ' tell them apart.
                                                                                                                                                              If zzzInsere_Diagnostico(2, 4, 2, 1, 999, 6, "Matrícula eSocial Recebido", , "ValidarCedencia") Then
                                                                                                                                                                If zzzInsere_Diagnostico(2, 4, 2, 1, 999, 7, "Categoria eSocial Recebido", , "ValidarCedencia") Then
                                                                                                                                                                  If zzzInsere_Diagnostico(2, 4, 2, 1, 999, 8, "Data Admissão eSocial Recebido", , "ValidarCedencia") Then
                                                                                                                                                                  End If
                                                                                                                                                                End If
                                                                                                                                                              End If
                                                                                                                                                            End If
                                                                                                                                                          End If
                                                                                                                                                        End If
                                                                                                                                                      End If
                                                                                                                                                    End If
                                                                                                                                                  End If
                                                                                                                                                End If
                                                                                                                                              End If
                                                                                                                                            End If
                                                                                                                                          End If
                                                                                                                                        End If
                                                                                                                                      End If
                                                                                                                                    End If
                                                                                                                                  End If
                                                                                                                                End If
                                                                                                                              End If
                                                                                                                            End If
                                                                                                                          End If
                                                                                                                        End If
                                                                                                                      End If
                                                                                                                    End If
                                                                                                                  End If
                                                                                                                End If
                                                                                                              End If
                                                                                                            End If
                                                                                                          End If
                                                                                                        End If
                                                                                                      End If
                                                                                                    End If
                                                                                                  End If
                                                                                                End If
                                                                                              End If
                                                                                            End If
                                                                                          End If
                                                                                        End If
                                                                                      End If
                                                                                    End If
                                                                                  End If
                                                                                End If
                                                                              End If
                                                                            End If
                                                                          End If
                                                                        End If
                                                                      End If
                                                                    End If
                                                                  End If
                                                                End If
                                                              End If
                                                            End If
                                                          End If
                                                        End If
                                                      End If
                                                    End If
                                                  End If
                                                End If
                                              End If
                                            End If
                                          End If
                                        End If
                                      End If
                                    End If
                                  End If
                                End If
                              End If
                            End If
                          End If
                        End If
                      End If
                    End If
                  End If
                End If
              End If
            End If
          End If
        End If
      End If

    End If

  End Sub
  ''' <summary>
  ''' Inserts one ESOCIAL_DIAGNOSTICO row with ID locID + 1 and returns False if the statement
  ''' fails. parValida is a Short whose default False converts to 0, and no caller here passes it,
  ''' so IN_VALIDA is 0 in each row. locID is advanced even when the insert fails, so the next call
  ''' moves on to the following ID.
  ''' </summary>
  Private Function zzzInsere_Diagnostico(parTipoDiagnostico As Short, parFuncionalidade As Short, parGrupo As Short, parSubgrupo As Short, parCampo As Short, parOrdem As Short, parNomeCampo As String, Optional parValida As Short = False, Optional parRegra As String = "ValidaCampo") As Boolean

    '***** Insere informações do ESOCIAL_DIAGNÓSTICO  *****
    locID = locID + 1
    ' Assumed success; set to False only after a failed insert.
    zzzInsere_Diagnostico = True

    ' Example: with locID at 41, the first call builds Insert into ESOCIAL_DIAGNOSTICO ( ID,
    ' TP_DIAGNOSTICO, ..., NM_REGRA) VALUES (41,2,1,0,0,0,0,'Registro de Pessoa',0,'ValidaCampo').
    glbSQL = "Insert into ESOCIAL_DIAGNOSTICO ("
    glbSQL = glbSQL & " ID,"
    glbSQL = glbSQL & " TP_DIAGNOSTICO,"
    glbSQL = glbSQL & " CD_FUNCIONALIDADE,"
    glbSQL = glbSQL & " CD_GRUPO,"
    glbSQL = glbSQL & " CD_SUBGRUPO,"
    glbSQL = glbSQL & " CD_CAMPO,"
    glbSQL = glbSQL & " NR_ORDEM,"
    glbSQL = glbSQL & " NM_CAMPO,"
    glbSQL = glbSQL & " IN_VALIDA,"
    glbSQL = glbSQL & " NM_REGRA"
    glbSQL = glbSQL & ") VALUES ("
    glbSQL = glbSQL & CStr(locID) & ","
    glbSQL = glbSQL & CStr(parTipoDiagnostico) & ","
    glbSQL = glbSQL & CStr(parFuncionalidade) & ","
    glbSQL = glbSQL & CStr(parGrupo) & ","
    glbSQL = glbSQL & CStr(parSubgrupo) & ","
    glbSQL = glbSQL & CStr(parCampo) & ","
    glbSQL = glbSQL & CStr(parOrdem) & ","
    ' Single quotes in text are doubled for the SQL literal, so a name like O'Neil is written as
    ' 'O''Neil'. Numeric values go in through CStr without quotes.
    glbSQL = glbSQL & "'" & Replace(parNomeCampo, "'", "''") & "',"
    glbSQL = glbSQL & CStr(parValida) & ","
    glbSQL = glbSQL & "'" & Replace(parRegra, "'", "''") & "')"

    ' The INSERT is sent through supCreateRecordset with no database object, on glbDataBaseODBC;
    ' its Boolean result is the only success signal used.
    If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsOpenSnapshot, glbPlataforma) Then
      subTrataErro()
      zzzInsere_Diagnostico = False
    End If

  End Function
  ''' <summary>
  ''' Registers event S-2300 on the company connection unless a row with that layout code already
  ''' exists, so a repeated run adds no duplicate.
  ''' </summary>
  Private Sub VI_Adiciona_eSocial_CargaInicialS2300()

    glbSQL = "SELECT * FROM ESOCIAL_EVENTOCARGAINICIAL WHERE DS_SIGLALAYOUT = 'S-2300'"

    If supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma, snpWork) Then
      ' Inserts only when the query succeeded and returned no S-2300 row. If the query itself
      ' fails, nothing is inserted and nothing is logged.
      If snpWork.RecordCount = 0 Then
        ' The row gets the fixed ID 12. The Boolean result is not checked, so a failed insert does
        ' not affect the upgrade.
        zzzInsere_EventoCargaInicial(12, "S-2300", "Cadastramento Inicial de Trabalhador Sem Vínculo de Emprego/Estatutário")
      End If
    End If

  End Sub
  ''' <summary>
  ''' Builds and runs one INSERT. Unlike zzzInsere_Diagnostico, it takes the ID from the caller and
  ''' does not log a failure; it only returns False.
  ''' </summary>
  Private Function zzzInsere_EventoCargaInicial(parID As Short, parSigla As String, parDescricao As String) As Boolean

    '***** Insere informações do ESOCIAL_EVENTO  *****
    zzzInsere_EventoCargaInicial = True

    glbSQL = "INSERT INTO ESOCIAL_EVENTOCARGAINICIAL ("
    glbSQL = glbSQL & " ID,"
    glbSQL = glbSQL & " DS_SIGLALAYOUT,"
    glbSQL = glbSQL & " DS_LAYOUT,"
    glbSQL = glbSQL & " DT_ENVIO"
    glbSQL = glbSQL & ") VALUES ("
    glbSQL = glbSQL & CStr(parID) & ","
    glbSQL = glbSQL & "'" & Replace(parSigla, "'", "''") & "',"
    ' DT_ENVIO is written as NULL. parID goes in unquoted through CStr, and both texts have their
    ' single quotes doubled.
    glbSQL = glbSQL & "'" & Replace(parDescricao, "'", "''") & "', NULL)"

    If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
      zzzInsere_EventoCargaInicial = False
    End If

  End Function

End Module
