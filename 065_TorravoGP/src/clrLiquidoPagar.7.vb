' Creates and drops a work-database table whose name is held in locNomeTabela. The table has
' columns for lotation, contract, pension beneficiary, bank account, cheque and net-pay data.
' TabelaTempCria builds the CREATE TABLE text and TabelaTempDestroi builds the DROP statement, and
' both run it through supCreateRecordset against glbDatabaseWork. locNomeTabela must therefore be
' set before either call.
Imports SUControls
Imports SULibrary
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Comum

Partial Public Class clrLiquidoPagar
    Inherits SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    Private LocMascara As String = ""

    ''' <summary>
    ''' Name of the table created and dropped; it starts empty and nothing here assigns it.
    ''' </summary>
    Private locNomeTabela As String = ""
    Private locData As String = ""

    Public WithEvents sbbButtonBar As ISUButtonBar

    Private Function TabelaTempCria() As Short


        Dim strSQL As String = ""

        ' The function returns Short, so True is stored as -1 and the error path's False as 0.
        TabelaTempCria = True

        ' A runtime error jumps to Trata_Erro, which sets the result to 0 and resumes at the next
        ' statement, so execution continues rather than stopping.
        On Error GoTo Trata_Erro

        strSQL = "CREATE TABLE " & locNomeTabela & " ("
        strSQL = strSQL & "cdLotacao VARCHAR (50) NOT NULL,"
        strSQL = strSQL & "cdMatricula INT NOT NULL,"
        strSQL = strSQL & "sqContrato SMALLINT NOT NULL,"

        strSQL = strSQL & "tpPensao SMALLINT NOT NULL,"
        strSQL = strSQL & "cdBeneficiario INT NOT NULL,"

        strSQL = strSQL & "cdCargo SMALLINT NULL,"
        strSQL = strSQL & "nmFuncionario VARCHAR (50) NOT NULL,"
        strSQL = strSQL & "cdOrganograma SMALLINT NULL,"
        strSQL = strSQL & "nrNivel SMALLINT NULL,"
        strSQL = strSQL & "nrCPF FLOAT NULL,"
        strSQL = strSQL & "cdTipoContaCorrente SMALLINT NULL,"
        strSQL = strSQL & "nrBancoContaCorrente SMALLINT NULL,"
        strSQL = strSQL & "nrAgenciaContaCorrente SMALLINT NULL,"
        strSQL = strSQL & "dgAgenciaContaCorrente VARCHAR(1),"
        strSQL = strSQL & "nrAgenciaContaCorrIMP SMALLINT NULL,"
        strSQL = strSQL & "dgAgenciaContaCorrIMP VARCHAR(1),"
        strSQL = strSQL & "nrContaCorrente VARCHAR (15) NULL,"
        strSQL = strSQL & "dgContaCorrente VARCHAR (2) NULL,"
        strSQL = strSQL & "nrBancoCheque SMALLINT NULL,"
        strSQL = strSQL & "nrAgenciaCheque SMALLINT NULL,"
        strSQL = strSQL & "inPago VARCHAR (1) NULL,"

        strSQL = strSQL & "inLiquido SMALLINT NULL,"
        strSQL = strSQL & "inPagamentoLiquido VARCHAR (1) NULL,"
        strSQL = strSQL & "dtCompetenciaBloqueio DATETIME NULL,"

        strSQL = strSQL & "vlParcela FLOAT NULL,"

        strSQL = strSQL & "tpCalculo SMALLINT NOT NULL,"
        strSQL = strSQL & "sqHabilitacao SMALLINT NOT NULL"

        strSQL = strSQL & ")"

        ' A False result from supCreateRecordset only refreshes TableDefs; the function still
        ' returns -1 unless a runtime error occurred.
        If Not supCreateRecordset(strSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.CreateRs, glbPlataforma) Then
            glbDatabaseWork.TableDefs.Refresh()
        End If

        Exit Function

Trata_Erro:

        TabelaTempCria = False

        Resume Next

    End Function
    Private Sub TabelaTempDestroi()

        ' Reuses the shared glbSQL, overwriting its previous contents; the call's result is
        ' ignored.
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.CreateRs, glbPlataforma) Then
        End If

    End Sub
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub
End Class
