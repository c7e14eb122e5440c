' Maintains the eSocial rubric-nature reference table in the GPG database. AtualizarGPG first
' inserts the nature codes 1901 and 2903, then rewrites names, descriptions and end dates of
' existing codes. Each step concatenates its statements into one batch and sends it in a single
' funExecutaSQLEx call.
Imports VB = Microsoft.VisualBasic

Imports GP.Global
Imports GP.DAO

Imports SUControls.SCD

Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GP.Comum

Public Class EsocialNaturezaRubricaUpdate
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()
        insereEsocialNaturezaRubriaNt02()
        atualizaEsocialNaturezaRubriaNt02()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
    End Sub

    Private Sub insereEsocialNaturezaRubriaNt02()

        Dim strSql As String
        strSql = ""
        ' The INSERTs have no column list, so values must follow the table's column order: code,
        ' name, description, start date and a NULL end date. No existence check precedes them, so
        ' a second run submits the same two rows again.
        strSql += " INSERT INTO eSocial_NATUREZARUBRICA VALUES(1901, 'Juros e/ou atualização monetária', 'Juros e/ou atualização monetária devidos pelo atraso no pagamento de valores por exercício de emprego, cargo ou função', '01/01/2014', NULL)"
        strSql += " INSERT INTO eSocial_NATUREZARUBRICA VALUES(2903, 'Vestuário e equipamentos', 'Valor correspondente a vestuários, equipamentos e outros acessórios quando esses se constituírem em salário utilidade', '01/01/2014', NULL)"

        funExecutaSQLEx(strSql, 512, glbDataBaseODBC)

    End Sub

    Private Sub atualizaEsocialNaturezaRubriaNt02()

        Dim strSql As String
        strSql = ""
        ' Rows are matched by cdNaturezaRubrica and given fixed text, so rerunning these updates
        ' yields the same result.
        strSql += " UPDATE eSocial_NATUREZARUBRICA SET NM_CAMPO = 'Ajuda compensatória - Programa Emergencial de Manutenção do Emprego e da Renda', DS_CAMPO = 'Ajuda compensatória paga pelo empregador ao empregado durante período de suspensão do contrato de trabalho ou redução proporcional de salário e jornada' WHERE cdNaturezaRubrica = 1619;"
        strSql += " UPDATE eSocial_NATUREZARUBRICA SET NM_CAMPO = 'Indenização rescisória - Programa Emergencial de Manutenção do Emprego e da Renda', DS_CAMPO = 'Indenização pela dispensa sem justa causa que ocorrer durante o período de garantia provisória no emprego de que trata o Programa Emergencial de Manutenção do Emprego e da Renda' WHERE cdNaturezaRubrica = 6119;"
        strSql += " UPDATE eSocial_NATUREZARUBRICA SET DS_CAMPO = 'Auxílio-transporte ou vale-transporte' WHERE cdNaturezaRubrica = 1810;"
        ' Setting DT_FIM closes a code's validity, and the IN lists apply one date to several
        ' codes at once.
        strSql += " UPDATE eSocial_NATUREZARUBRICA SET DT_FIM = '2021-07-31' WHERE cdNaturezaRubrica IN (2902, 9290, 2920);"
        strSql += " UPDATE eSocial_NATUREZARUBRICA SET DT_FIM = '2021-06-30' WHERE cdNaturezaRubrica IN (1801,9220);"
        ' A NULL DT_FIM leaves 9209 and 9210 open-ended, the same way the two inserted codes are
        ' stored.
        strSql += " UPDATE eSocial_NATUREZARUBRICA SET DT_FIM = NULL WHERE cdNaturezaRubrica IN (9209, 9210);"

        funExecutaSQLEx(strSql, 512, glbDataBaseODBC)

    End Sub

End Class
