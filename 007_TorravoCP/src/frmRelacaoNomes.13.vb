' Two lookup helpers on the form that query the movement database by an account code and return
' text, setting form-level fields on the way. funProcuraDespesa returns the expense nature
' description and builds locFuncionalProgramatica and locCategoria from the same row.
' funBuscaDadosCatEconomica clears locCategoria and returns the revenue nature code. Both put the
' code straight into glbSQL, open a recordset with supCreateRecordset, read only the first row and
' close it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

#Region " Rotinas de Funções "


    Private Function funProcuraDespesa(ByVal PCodigoConta) As String

        Dim CP0307 As DAORecordset

        funProcuraDespesa = ""

        ' Cleared first so that a failed query or no matching row leaves it empty. locCategoria is
        ' not cleared here and keeps its earlier value in those cases.
        locFuncionalProgramatica = ""

        glbSQL = "SELECT dsNaturezaDespesa dsCatEconomica,"
        glbSQL = glbSQL + " cdOrgao, cdUnidade, cdFuncao, cdPrograma, cdSubPrograma, cdDestino,"
        glbSQL = glbSQL + " cdProjetoAtividade, cdSubProjetoSubAtividade,"
        ' Each funRetornaNivel column takes one level, 1 to 7, of the nature code, using the PPA
        ' database whose name begins with glbPrefixoPPA.
        glbSQL = glbSQL + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 1) cdCategoriaNivel1,"
        glbSQL = glbSQL + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 2) cdcategorianivel2,"
        glbSQL = glbSQL + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 3) cdcategorianivel3,"
        glbSQL = glbSQL + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 4) cdcategorianivel4,"
        glbSQL = glbSQL + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 5) cdcategorianivel5,"
        glbSQL = glbSQL + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 6) cdcategorianivel6,"
        glbSQL = glbSQL + glbPrefixoPPA + "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 7) cdcategorianivel7"
        glbSQL = glbSQL + "  FROM DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa"
        glbSQL = glbSQL + " WHERE Despesa.cdDespesa = " & PCodigoConta

        ' A return of -1 marks success, and only then is the recordset read and closed.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, CP0307) = -1 Then
            If Not CP0307.EOF Then

                funProcuraDespesa = CP0307("dsCatEconomica").Value

                ' Builds four dotted groups: organ and unit, then function, program and
                ' subprogram, then destination, then project and subproject. For example, organ 2
                ' and unit 5 give "0205.".
                locFuncionalProgramatica = Format6(CP0307("cdOrgao").Value, "00") & Format6(CP0307("cdUnidade").Value, "00") & "."
                locFuncionalProgramatica = locFuncionalProgramatica & Format6(CP0307("cdFuncao").Value, "00") & Format6(CP0307("cdPrograma").Value, "00") & Format6(CP0307("cdSubprograma").Value, "000") & "."
                locFuncionalProgramatica = locFuncionalProgramatica & CP0307("cdDestino").Value & "."
                locFuncionalProgramatica = locFuncionalProgramatica & Format6(CP0307("cdProjetoAtividade").Value, "000") & "." & Format6(CP0307("cdSubprojetoSubatividade").Value, "000")

                ' Adds five spaces and then the seven category levels. Levels 1 and 2 are left
                ' unpadded, and levels 3 to 7 are padded to two digits, so a level of 9 becomes
                ' "09".
                locFuncionalProgramatica = locFuncionalProgramatica & Space(5) & CP0307("cdCategoriaNivel1").Value & "." & CP0307("cdCategoriaNivel2").Value & "." & Format6(CP0307("cdCategoriaNivel3").Value, "00") & "." & Format6(CP0307("cdCategoriaNivel4").Value, "00") & "." & Format6(CP0307("cdCategoriaNivel5").Value, "00") & "." & Format6(CP0307("cdCategoriaNivel6").Value, "00") & "." & Format6(CP0307("cdCategoriaNivel7").Value, "00")

                ' Holds the same category string without the classification prefix.
                locCategoria = CP0307("cdCategoriaNivel1").Value & "." & CP0307("cdCategoriaNivel2").Value & "." & Format6(CP0307("cdCategoriaNivel3").Value, "00") & "." & Format6(CP0307("cdCategoriaNivel4").Value, "00") & "." & Format6(CP0307("cdCategoriaNivel5").Value, "00") & "." & Format6(CP0307("cdCategoriaNivel6").Value, "00") & "." & Format6(CP0307("cdCategoriaNivel7").Value, "00")

            End If

            CP0307.Close()
        End If

    End Function


    Private Function funBuscaDadosCatEconomica(ByVal PCodigoConta) As String

        Dim CP0307 As DAORecordset

        locCategoria = ""

        funBuscaDadosCatEconomica = ""

        glbSQL = "          SELECT dnr.cdNaturezaReceita "
        glbSQL = glbSQL & " FROM   DATAVIEW_NATUREZA_RECEITA dnr, Receita "
        glbSQL = glbSQL & " WHERE  Receita.cdReceita = " & PCodigoConta
        glbSQL = glbSQL & "  AND   dnr.idNaturezaReceita = Receita.idNaturezaReceita"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, CP0307) = -1 Then

            If Not CP0307.EOF Then

                ' Returns the nature code from the first row. It is an empty string when there is
                ' no row or the query fails.
                funBuscaDadosCatEconomica = CP0307("cdNaturezaReceita").Value

            End If

            CP0307.Close()
        End If

    End Function

#End Region

End Class
