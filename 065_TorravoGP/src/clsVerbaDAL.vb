' Builds SQL text for the Verba table and runs it against glbDatabaseEmpresaODBC, returning
' SULibrary containers for reads and Booleans for writes. Values are concatenated into the SQL:
' numbers as they are, and text inside double quotes after passing through supDuplicaAspas. Every
' query and write method except AtualizaSequenciaCalculo clears glfErro first. When a library call
' fails, the message is formatted from the VB Err object, and the methods that return containers
' then return Nothing. Grava picks INSERT or UPDATE by first selecting the code, and it logs
' through eSocial_LogParametrosCalculo_Grava only after the write succeeds.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.eSocial.Model
Imports getName = Torravo.GP.ClassModule
Imports System.Linq.Expressions

Public Class clsVerbaDAL

    ''' <summary>
    ''' Starts as "" so that TemErro is False before any call. AtualizaSequenciaCalculo does not
    ''' reset it, so an earlier message survives a later success there.
    ''' </summary>
    Private glfErro As String = "" 'Obrigatorio

    Public Function TemErro() As Boolean 'Obrigatorio
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    Public Function ObtemErro() As String 'Obrigatorio
        ObtemErro = glfErro
    End Function

    ''' <summary>
    ''' Selects every column for one code, so 15 gives "SELECT * FROM VERBA WHERE cdVerba = 15". The
    ''' caller detects a missing code through EOF on the returned container. On failure, Exit
    ''' Function leaves the result as Nothing.
    ''' </summary>
    Public Function Obtem(ByVal parcdVerba As Short) As SULibrary.clsContainer 'OpCional

        Dim parObj As New SULibrary.clsContainer

        Dim parSQL As String

        parSQL = "SELECT * FROM VERBA WHERE cdVerba = " & parcdVerba

        glfErro = ""

        If Not parObj.LoadFromSQL(parSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        Else
            Obtem = parObj
        End If

    End Function

    ''' <summary>
    ''' Writes the container's current row. An existence check on CdVerba chooses INSERT or UPDATE.
    ''' Text fields are quoted after supDuplicaAspas, and numeric fields are read with AsInteger and
    ''' concatenated.
    ''' </summary>
    Public Function Grava(ByVal parObj As SULibrary.clsContainer) As Boolean 'Obrigatorio

        Dim rsPro As VBLibrary.DAORecordset
        Dim parSQL As String
        Dim vOperacao As String

        vOperacao = "" ' Inclusão

        glfErro = ""

        '' Verifica se a verba existe
        parSQL = "SELECT cdVerba FROM Verba WHERE cdVerba = " & parObj.FieldByName("CdVerba").AsInteger
        ' rsPro holds only this SELECT, and its EOF decides the branch below. The error text here
        ' joins the number and the message with a space, not " - ".
        If Not supConsultaSQL(parSQL, 0, glbDatabaseEmpresaODBC, rsPro) Then
            glfErro = Err.Number & " " & ErrorToString()
            Grava = False
            Exit Function
        End If

        ' When no row has this code, the INSERT names each column explicitly. The values below
        ' must stay in the same order as this column list.
        If rsPro.EOF Then
            parSQL = "INSERT INTO Verba"
            parSQL = parSQL & "(CdVerba"
            parSQL = parSQL & ",SqCalculo"
            parSQL = parSQL & ",DsVerba"
            parSQL = parSQL & ",DsAbreviada"
            parSQL = parSQL & ",TpVerba"
            parSQL = parSQL & ",TpCategoria"
            parSQL = parSQL & ",TpReferencia"
            parSQL = parSQL & ",CdFormula"
            parSQL = parSQL & ",InAlterouSequencia"
            parSQL = parSQL & ",sqCategoria"
            parSQL = parSQL & ",cdNaturezaRubrica"
            parSQL = parSQL & ",codIncCP"
            parSQL = parSQL & ",codIncIRRF"
            parSQL = parSQL & ",codIncFGTS"
            parSQL = parSQL & ",codIncSind"
            parSQL = parSQL & ",fatorRubr"
            parSQL = parSQL & ",extDecisao"
            parSQL = parSQL & ",ID_PROCESSO_CP"
            parSQL = parSQL & ",ID_PROCESSO_IRRF"
            parSQL = parSQL & ",ID_PROCESSO_FGTS"
            parSQL = parSQL & ",ID_PROCESSO_CS"
            parSQL = parSQL & ",ID_PROCESSO_SUSPENSAO_CP"
            parSQL = parSQL & ",ID_PROCESSO_SUSPENSAO_IRRF"
            parSQL = parSQL & ") VALUES ("
            parSQL = parSQL & parObj.FieldByName("CdVerba").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("SqCalculo").AsInteger
            parSQL = parSQL & ",""" & supDuplicaAspas(parObj.FieldByName("DsVerba").AsString) & """"
            parSQL = parSQL & ",""" & supDuplicaAspas(parObj.FieldByName("DsAbreviada").AsString) & """"
            parSQL = parSQL & ",""" & supDuplicaAspas(parObj.FieldByName("TpVerba").AsString) & """"
            parSQL = parSQL & ",""" & supDuplicaAspas(parObj.FieldByName("TpCategoria").AsString) & """"
            parSQL = parSQL & ",""" & supDuplicaAspas(parObj.FieldByName("TpReferencia").AsString) & """"
            parSQL = parSQL & "," & parObj.FieldByName("CdFormula").AsInteger
            parSQL = parSQL & ",""" & supDuplicaAspas(parObj.FieldByName("InAlterouSequencia").AsString) & """"
            parSQL = parSQL & "," & parObj.FieldByName("sqCategoria").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("cdNaturezaRubrica").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("codIncCP").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("codIncIRRF").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("codIncFGTS").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("codIncSind").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("fatorRubr").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("extDecisao").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("ID_PROCESSO_CP").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("ID_PROCESSO_IRRF").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("ID_PROCESSO_FGTS").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("ID_PROCESSO_CS").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("ID_PROCESSO_SUSPENSAO_CP").AsInteger
            parSQL = parSQL & "," & parObj.FieldByName("ID_PROCESSO_SUSPENSAO_IRRF").AsInteger
            parSQL = parSQL & ")"
        Else
            ' For an existing row, every column except CdVerba is overwritten. A container whose
            ' CdVerba was changed is looked up under the new code, so it is inserted as a new row;
            ' the old one is not renamed.
            parSQL = "UPDATE Verba SET "
            parSQL = parSQL & " SqCalculo = " & parObj.FieldByName("SqCalculo").AsInteger
            parSQL = parSQL & ", DsVerba = """ & supDuplicaAspas(parObj.FieldByName("DsVerba").AsString) & """"
            parSQL = parSQL & ", DsAbreviada = """ & supDuplicaAspas(parObj.FieldByName("DsAbreviada").AsString) & """"
            parSQL = parSQL & ", TpVerba = """ & supDuplicaAspas(parObj.FieldByName("TpVerba").AsString) & """"
            parSQL = parSQL & ", TpCategoria = """ & supDuplicaAspas(parObj.FieldByName("TpCategoria").AsString) & """"
            parSQL = parSQL & ", TpReferencia = """ & supDuplicaAspas(parObj.FieldByName("TpReferencia").AsString) & """"
            parSQL = parSQL & ", CdFormula = " & parObj.FieldByName("CdFormula").AsInteger
            parSQL = parSQL & ", InAlterouSequencia = """ & supDuplicaAspas(parObj.FieldByName("InAlterouSequencia").AsString) & """"
            parSQL = parSQL & ", sqCategoria = " & parObj.FieldByName("sqCategoria").AsInteger
            parSQL = parSQL & ", cdNaturezaRubrica =  " & parObj.FieldByName("cdNaturezaRubrica").AsInteger
            parSQL = parSQL & ", codIncCP = " & parObj.FieldByName("codIncCP").AsInteger
            parSQL = parSQL & ", codIncIRRF = " & parObj.FieldByName("codIncIRRF").AsInteger
            parSQL = parSQL & ", codIncFGTS = " & parObj.FieldByName("codIncFGTS").AsInteger
            parSQL = parSQL & ", codIncSind = " & parObj.FieldByName("codIncSind").AsInteger
            parSQL = parSQL & ", fatorRubr = " & parObj.FieldByName("fatorRubr").AsInteger
            parSQL = parSQL & ", extDecisao = " & parObj.FieldByName("extDecisao").AsInteger
            parSQL = parSQL & ", ID_PROCESSO_CP = " & parObj.FieldByName("ID_PROCESSO_CP").AsInteger
            parSQL = parSQL & ", ID_PROCESSO_IRRF = " & parObj.FieldByName("ID_PROCESSO_IRRF").AsInteger
            parSQL = parSQL & ", ID_PROCESSO_FGTS = " & parObj.FieldByName("ID_PROCESSO_FGTS").AsInteger
            parSQL = parSQL & ", ID_PROCESSO_CS = " & parObj.FieldByName("ID_PROCESSO_CS").AsInteger
            parSQL = parSQL & ", ID_PROCESSO_SUSPENSAO_CP = " & parObj.FieldByName("ID_PROCESSO_SUSPENSAO_CP").AsInteger
            parSQL = parSQL & ", ID_PROCESSO_SUSPENSAO_IRRF = " & parObj.FieldByName("ID_PROCESSO_SUSPENSAO_IRRF").AsInteger
            parSQL = parSQL & " WHERE "
            parSQL = parSQL & "CdVerba = " & parObj.FieldByName("CdVerba").AsInteger

        End If

        ' The log call and rsPro.Close run only when the statement succeeds.
        If Not supExecutaSQL(parSQL, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Grava = False
            Exit Function
        Else
            ' This is logged under the table name "Verba". vOperacao still holds the value set at
            ' the top, whichever branch ran.
            Call eSocial_LogParametrosCalculo_Grava("Verba", vOperacao)

            rsPro.Close()

            Grava = True

        End If
    End Function

    ''' <summary>
    ''' Works like Obtem but filters on cdFormula, so it can return many rows or none. Formula 4
    ''' yields every verba whose cdFormula is 4.
    ''' </summary>
    Public Function ConsultaPorFormula(ByVal parcdFormula As Short) As SULibrary.clsContainer 'OpCional

        Dim parObj As New SULibrary.clsContainer
        Dim parSQL As String

        parSQL = "SELECT * FROM VERBA WHERE cdFormula = " & parcdFormula

        glfErro = ""

        If Not parObj.LoadFromSQL(parSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        Else
            ConsultaPorFormula = parObj
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when the query fails, 0 when no row comes back, and otherwise MAX(cdVerba). For
    ''' codes 3, 8 and 21 it returns 21. The recordset is closed only on the success path, the only
    ''' path that opened it.
    ''' </summary>
    Public Function ConsultaMaiorVerba() As Short

        Dim parSQL As String

        parSQL = "SELECT MAX(cdVerba) as MaiorVerba FROM Verba"

        glfErro = ""
        ConsultaMaiorVerba = 0

        Dim rsVerba As VBLibrary.DAORecordset

        If Not supConsultaSQL(parSQL, 0, glbDatabaseEmpresaODBC, rsVerba) Then
            glfErro = Err.Number & " - " & ErrorToString()
            ConsultaMaiorVerba = -1
        Else
            If Not rsVerba.EOF Then
                ConsultaMaiorVerba = rsVerba("MaiorVerba").Value
            End If
            rsVerba.Close()
        End If

    End Function

    ''' Consultar Verba Formula
    Public Function ConsultaVerbaFormula() As SULibrary.clsContainer
        Dim parObj As SULibrary.clsContainer
        parObj = New SULibrary.clsContainer

        Dim parSQL As String

        ' The LEFT JOIN keeps verbas with no matching formula, and their F columns come back
        ' empty. ORDER BY sqcalculo DESC puts the highest calculation sequence first, giving 30,
        ' 20, 10. On failure the result is Nothing.
        parSQL = "SELECT V.cdVerba, V.sqCalculo, F.CdFormula , F.dsComposicaoFormula ,  F.nrEtapaBaseCalculo , F.nrEtapaComplemento "
        glfErro = ""
        parSQL &= " FROM Verba V "
        parSQL &= " LEFT JOIN Formula F ON (F.CdFormula = V.CdFormula)"
        parSQL &= " ORDER BY V.sqcalculo DESC"

        If Not parObj.LoadFromSQL(parSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else
            ConsultaVerbaFormula = parObj
        End If
    End Function

    ''' <summary>
    ''' Changes only sqCalculo for one code. The arguments (15, 40) give "UPDATE Verba SET sqCalculo
    ''' = 40 WHERE CdVerba = 15", with the WHERE clause appended in the call itself.
    ''' </summary>
    Public Function AtualizaSequenciaCalculo(ByVal parcdVerba As Short, ByVal parsqCalculo As Short) As Boolean   'Opcional

        Dim parSQL As String
        parSQL = "UPDATE Verba SET sqCalculo = " & parsqCalculo
        AtualizaSequenciaCalculo = False

        If Not supExecutaSQL(parSQL & " WHERE CdVerba = " & parcdVerba, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
            AtualizaSequenciaCalculo = False
        Else
            AtualizaSequenciaCalculo = True
        End If

    End Function
End Class
