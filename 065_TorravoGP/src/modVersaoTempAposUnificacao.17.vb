' Seeds five fixed questions for evaluation 3 into AV_Questao. Each step writes the INSERT text
' into the shared global glbSQL and then passes that global to supCreateRecordset. The call
' targets the active company database, and whatever it returns is discarded. Because one global
' carries every statement, each assignment has to come right before its call.
Option Strict Off
Option Explicit On

Imports GP.Comum.funcoesFolha
Imports GARMETIX.eSocial.Model.TabelaEnum
Imports GP.Dominio
Imports GP.Calculo
Imports GARMETIX.eSocial.LayoutsESocial.enumModoLancamentoEvento
Imports GARMETIX.eSocial.LayoutsESocial
Imports GP.Dominio.Constantes
Imports GP.DAO
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' The rows cover factors 5, 6 and 7, and factor 7 gets questions 1 to 3. In every row
    ''' nrSequencia equals cdQuestao, so the display order within a factor follows the question
    ''' code.
    ''' </summary>
    Private Sub AV_Questao2()

        ' All five rows share the same settings: question type 11, weight 2, zero alternatives,
        ' gabarito 0, and a single-space caption. The numeric keys are written as decimals such as
        ' 3.00.
        modSULIB.glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,5.00,2.00,'Avalie quanto a capacidade de decidir adequadamente nas situações do dia a dia.',0.00,0.00,0.00,11.00,' ',0.00,2.00,2.00,0.00,0.00,0.00)"
        ' The call reads the glbSQL value assigned just above, so moving this line before that
        ' assignment would run the previous statement again.
        supCreateRecordset(glbSQL, DataBaseNames.ActiveDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.modOpenForwardOnly, glbPlataforma)

        ' Factor 6 has only this question, so both its code and its sequence are 1.
        modSULIB.glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,6.00,1.00,'Avalie o comportamento e atitudes em relação a seus pares, superiores hierárquicos e ao público externo.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        supCreateRecordset(glbSQL, DataBaseNames.ActiveDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.modOpenForwardOnly, glbPlataforma)

        modSULIB.glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,7.00,1.00,'Avalie quanto ao comparecimento e permanência no local de trabalho.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        supCreateRecordset(glbSQL, DataBaseNames.ActiveDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.modOpenForwardOnly, glbPlataforma)

        modSULIB.glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,7.00,2.00,'Avalie quanto ao cumprimento do horário de expediente.',0.00,0.00,0.00,11.00,' ',0.00,2.00,2.00,0.00,0.00,0.00)"
        supCreateRecordset(glbSQL, DataBaseNames.ActiveDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.modOpenForwardOnly, glbPlataforma)

        ' This is the third question of factor 7, and it carries sequence 3, following 1 and 2
        ' above.
        modSULIB.glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,7.00,3.00,'Avalie quanto ao cumprimento dos prazos estabelecidos para entrega ou conclusão dos trabalhos.',0.00,0.00,0.00,11.00,' ',0.00,2.00,3.00,0.00,0.00,0.00)"
        ' The final insert has no check afterwards, so the sub ends once this statement has been
        ' sent.
        supCreateRecordset(glbSQL, DataBaseNames.ActiveDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.modOpenForwardOnly, glbPlataforma)

    End Sub


End Module
