' Rebuilds two SQL views in the movement database, passing each statement through
' supCreateRecordset using the shared glbSQL buffer. Each function drops its view, ignores any
' failure of the drop, builds a CREATE VIEW statement and returns True only if that statement
' succeeds. The empenho view reads from DATAVIEW_DESPESA_DESPESASECUNDARIA, so that view must
' exist before this one is created.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports System.Windows.Forms
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports Torravo.CP.modFuncoesGerais
Imports Torravo.CP.modConstantesGerais
Imports GARMETIX.Financeira.Utils
Imports Torravo.CP.modFuncoesCP
Imports System

Imports GARMETIX.Financeira.Dominio.Core

Public Module modQuery

    ''' <summary>
    ''' Builds one row per empenho with the fields of its linked expense. When the empenho has no
    ''' expense (cdDespesa = 0), those columns fall back to 0 or a blank.
    ''' </summary>
    Private Function fun_DATAVIEW_Despesa_Empenho() As Boolean
        Dim varRetorno As Boolean = False

        glbSQL = "DROP VIEW DATAVIEW_DESPESA_EMPENHO"

        ' The drop result is ignored, so a failed drop, for example when the view does not exist
        ' yet, does not stop the CREATE below.
        If (Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma)) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_DESPESA_EMPENHO AS"
        glbSQL &= " SELECT E.cdUnidadeGestora, E.dtAnoEmissao, E.nrEmpenho,"
        glbSQL &= "        CASE WHEN (E.cdDespesa <> 0) THEN D.cdDespesa ELSE 0 END AS cdDespesa,"
        glbSQL &= "        CASE WHEN (E.cdDespesa <> 0) THEN D.dsNaturezaDespesa ELSE ' ' END AS dsDespesa,"
        glbSQL &= "        CASE WHEN (E.cdDespesa <> 0) THEN D.cdDespesa ELSE 0 END AS cdDespesaPrin,"
        glbSQL &= "        CASE WHEN (E.cdDespesa <> 0) THEN D.dsNaturezaDespesa ELSE ' ' END AS dsDespesaPrin,"
        glbSQL &= "        CASE WHEN (E.cdDespesa <> 0) THEN D.idTipoDotacao ELSE 0 END AS idTipoDotacao,"
        glbSQL &= "        CASE WHEN (E.cdDespesa <> 0) THEN D.cdAplicacao ELSE 0 END AS cdAplicacao,"
        glbSQL &= "        CASE WHEN (E.cdDespesa <> 0) THEN D.cdFuncao ELSE 0 END AS cdFuncao,"
        glbSQL &= "        CASE"
        ' For AP, RS and, past a year cutoff, PR, the fonte comes from the expense; other states
        ' keep the empenho's own fonte. The PR cutoff here is one year later than the contra-fonte
        ' cutoff below. So a PR empenho from the year in between takes its contra-fonte from the
        ' empenho, and its fonte also still comes from the empenho.
        glbSQL &= "          WHEN (P.sgUFPrefeitura = 'AP') OR (P.sgUFPrefeitura = 'RS') OR ((P.sgUFPrefeitura = 'PR') AND (Year(E.dtEmissaoEmpenho) > 2004)) THEN"
        glbSQL &= "            CASE WHEN (E.cdDespesa <> 0) THEN D.cdFonteRecurso ELSE 0 END"
        glbSQL &= "          Else E.cdFonteRecurso"
        glbSQL &= "        END AS cdFonteRecurso,"
        glbSQL &= "        CASE"
        glbSQL &= "          WHEN (P.sgUFPrefeitura = 'AP') OR (P.sgUFPrefeitura = 'RS') OR ((P.sgUFPrefeitura = 'PR') AND (Year(E.dtEmissaoEmpenho) > 2003)) THEN"
        glbSQL &= "            E.cdContraFonteRecurso"
        glbSQL &= "          ELSE 0"
        glbSQL &= "        END AS cdContraFonteRecurso,"
        glbSQL &= "        CASE WHEN (D.cdDespesa <> 0) THEN D.cdProgramaTrabalho ELSE ' ' END AS cdProgramaTrabalho,"
        glbSQL &= "        COALESCE(D.cdSubPrograma, 0) AS cdSubPrograma,"
        glbSQL &= "        COALESCE(D.cdProjetoAtividade, 0) AS cdProjetoAtividade,"
        glbSQL &= "        COALESCE(D.cdOrgao, 0) AS cdOrgao,"
        glbSQL &= "        COALESCE(D.cdUnidade, 0) AS cdUnidade,"
        glbSQL &= "        COALESCE(D.cdDepartamento, 0) AS cdDepartamento,"
        glbSQL &= "        COALESCE(D.cdNaturezaDespesa,' ') AS cdNaturezaDespesa "
        ' This column is added only when DESPESA has it, so the view's columns can differ between
        ' databases. The leading comma keeps the SELECT list valid after cdNaturezaDespesa.
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Corrente) Then
            glbSQL &= " , D.ID_COMPLEMENTO_FONTE "
        End If
        glbSQL &= " FROM Empenho E"
        ' ON (1 = 1) joins every parameter row to every empenho. Each empenho appears once only
        ' while these tables hold a single row; more rows would repeat it.
        glbSQL &= " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)"
        glbSQL &= " LEFT JOIN ParametrosMovimento PM ON (1 = 1)"
        glbSQL &= " LEFT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA D"
        ' A positive secondary expense replaces the primary one, so the expense columns describe
        ' the secondary expense when it is set.
        glbSQL &= "                    ON D.cdDespesa = CASE WHEN E.cdDespesaSecundaria > 0 THEN E.cdDespesaSecundaria ELSE E.cdDespesa END"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma)) Then
        Else
            varRetorno = True
        End If

        Return varRetorno
    End Function


    ''' <summary>
    ''' Maps destination codes to a description: odd codes 1 to 9 give Projeto and even codes give
    ''' Atividade.
    ''' </summary>
    Private Function fun_DATAVIEW_Destino() As Boolean
        Dim varRetorno As Boolean = False

        glbSQL = "DROP VIEW DATAVIEW_DESTINO"

        If (Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma)) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_DESTINO AS"
        ' Code 0 depends on idPortaria42: 2 gives Operações Especiais, and any other value gives
        ' Projeto. This produces one row per ParametrosMovimento row, so an empty table leaves out
        ' code 0. Rows with different values give two code-0 rows, because UNION removes only
        ' exact duplicates.
        glbSQL &= " SELECT 0 AS cdDestino, CASE WHEN (idPortaria42 = 2) THEN 'Operações Especiais' ELSE 'Projeto' END AS dsDestino"
        glbSQL &= " FROM ParametrosMovimento PM UNION"
        glbSQL &= " SELECT 1 AS cdDestino, 'Projeto'   AS dsDestino UNION"
        glbSQL &= " SELECT 2 AS cdDestino, 'Atividade' AS dsDestino UNION"
        glbSQL &= " SELECT 3 AS cdDestino, 'Projeto'   AS dsDestino UNION"
        glbSQL &= " SELECT 4 AS cdDestino, 'Atividade' AS dsDestino UNION"
        glbSQL &= " SELECT 5 AS cdDestino, 'Projeto'   AS dsDestino UNION"
        glbSQL &= " SELECT 6 AS cdDestino, 'Atividade' AS dsDestino UNION"
        glbSQL &= " SELECT 7 AS cdDestino, 'Projeto'   AS dsDestino UNION"
        glbSQL &= " SELECT 8 AS cdDestino, 'Atividade' AS dsDestino UNION"
        glbSQL &= " SELECT 9 AS cdDestino, 'Projeto'   AS dsDestino"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma)) Then
        Else
            varRetorno = True
        End If

        Return varRetorno
    End Function

End Module
