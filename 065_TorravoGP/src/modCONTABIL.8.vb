' Finds the default accounting sequence number for an integration type by looking up the type's
' accounting indicator, then reading the lowest matching sequence.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Module modCONTABIL

    Function LeituraSequenciaPadrao(PcdTipoIntegracao) As Short
        Dim sequencia As Short

        sequencia = 0

        ' Verifica tipo de integração
        glbParametro = BuscaDescricao("TipoIntegracao", PcdTipoIntegracao, "cdTipoIntegracao", "cdIndicadorContabil", "")

        'Pega a sequencia padrao
        glbSQL = "Select top 1 nrSequenciaIndicadorContabil  from Variavel" & PcdTipoIntegracao & ",IndicadorFuncionalSequencia"
        ' The source table name is built from the type, so type 3 reads Variavel3; Val turns a
        ' non-numeric indicator into 0.
        glbSQL = glbSQL & " where cdIndicador = " & Val(glbParametro)
        glbSQL = glbSQL & "   and nrSequenciaIndicadorContabil = nrSequencia"
        ' Ascending order with top 1 picks the smallest sequence.
        glbSQL = glbSQL & " order by nrSequenciaIndicadorContabil "
        If (Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDialogOpenDynasnapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                sequencia = glbSnapShot("nrSequenciaIndicadorContabil").Value
            End If
            glbSnapShot.Close()
        End If

        ' Stays 0 when no row matches or the recordset check fails.
        Return sequencia

    End Function

End Module
