' Three standalone helpers for a budget-planning application. One rebuilds an '@'-delimited list
' of quota/expense fields into one fixed-width code, in the order and widths set by the entries of
' GlbArrayTabelaCotaMeta. One returns the application folder with a trailing backslash, and one
' copies a file while ignoring errors. The last reads the start value of the latest PPA for a
' legal-basis version. The reformatting function works through the shared global glbItemSelect, so
' its input is left altered there after the call.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Aplicacao

Partial Module modPROJCORP

    Public Function FunReformataCotaDespesa(ByVal parcamposCotaDespesa As String) As String
        ' glbItemSelect is consumed token by token, and whatever remains after the loop stays in
        ' the global.
        modSULIB.glbItemSelect = parcamposCotaDespesa
        Dim ll As Short = 0
        Dim paux As String = ""
        Dim parrObjeto As String = ""
        ' Entries with a code of 0 or less are skipped without consuming a token.
        For ll = 1 To UBound6(GlbArrayTabelaCotaMeta, 1)
            If GlbArrayTabelaCotaMeta(ll).cdTabelaCotameta > 0 Then
                ' When no '@' remains, paux keeps the previous field's value and glbItemSelect is
                ' not shortened.
                If InStr(glbItemSelect, "@") > 0 Then
                    paux = Left(glbItemSelect, InStr(glbItemSelect, "@") - 1)
                    glbItemSelect = Right(glbItemSelect, Len6(glbItemSelect) - InStr(glbItemSelect, "@"))
                End If
                ' Each code pads its token with zeros to a fixed width. For example, input "1@7@"
                ' with codes 1 then 4 gives "01" and "007", returning "01007".
                Select Case GlbArrayTabelaCotaMeta(ll).cdTabelaCotameta

                    Case 1 'CÓD. TABELA
                        paux = Format6(paux, "00", 0, 0)
                    Case 2 'CÓD. CLASSE TABELA
                        paux = Format6(paux, "00", 0, 0)
                    Case 3 'NRANO PPA
                        paux = Format6(paux, "00", 0, 0)
                    Case 4 'NRVERSAO
                        paux = Format6(paux, "000", 0, 0)
                    Case 5 'IDENTIFICADOR DO USO
                        paux = Format6(paux, "0000", 0, 0)
                    Case 6 'NRMODALIDADE APLICACAO
                        paux = Format6(paux, "0", 0, 0)
                    Case 7 'SUBTITULO LOCALIZADOR UO
                        paux = Format6(paux, "000", 0, 0)
                    Case 8 'UO
                        paux = Format6(paux, "000", 0, 0)
                    Case 9
                        paux = Format6(paux, "0", 0, 0)
                    Case 10
                        paux = Format6(paux, "0", 0, 0)
                    Case 11
                        paux = Format6(paux, "00", 0, 0)
                    Case 12
                        paux = Format6(paux, "00", 0, 0)
                    Case 13
                        paux = Format6(paux, "00", 0, 0)
                    Case 14
                        paux = Format6(paux, "00", 0, 0)
                    Case 15
                        paux = Format6(paux, "00", 0, 0)
                End Select
                parrObjeto = parrObjeto & paux
            End If
        Next ll
        FunReformataCotaDespesa = parrObjeto

    End Function

    Public Function funCaminhoBD() As String
        ' A backslash is added only when the path lacks one, e.g. "C:\App" becomes "C:\App\".
        funCaminhoBD = App6.Path & IIf(Right(App6.Path, 1) = "\", "", "\")
    End Function

    'Rotina para copiar o arquivos
    Public Sub subCopiaArquivoSemMSG(ByVal parOrigem As String, ByVal parDestino As String)
        ' Any FileCopy error is suppressed, so the caller gets no signal that the copy failed.
        On Error Resume Next
        FileCopy(parOrigem, parDestino)
    End Sub

    Public Function funNrAnoPPAAtual(ByVal parnrFundamentoLegal As String, ByVal paridFundamentoLegal As Int16) As Int16

        '''***********************obter ano do PPA atual********************************************
        Dim parSQL As String
        Dim rs As DAORecordset
        Dim ANOPPA As Int16


        parSQL = "select p1.dtInicioPPA as NrAnoPPA "
        ANOPPA = 0


        parSQL &= "  from PPA p1 "
        ' The subquery finds the latest dtInicioPPA among PPAs whose versions match the legal
        ' basis, and the outer query returns PPA rows with that date.
        parSQL &= " where p1.dtInicioPPA in (select top 1 MAX(PPA.dtInicioPPA) "
        parSQL &= "  from PPA, PPAVersao "
        parSQL &= " where PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria "
        ' An empty or "0" number falls back to the basis of a version whose idStatusPPA is 0.
        If parnrFundamentoLegal <> "" And parnrFundamentoLegal <> "0" Then
            ' The text number is quoted with doubled quotes, while the numeric id is appended as
            ' is.
            parSQL &= "   and PPAVersao.NrFundamentoLegal = " & """" & supDuplicaAspas(parnrFundamentoLegal) & """" & Space(1)
            parSQL &= "   and PPAVersao.idFundamentoLegal = " & (paridFundamentoLegal)
        Else
            parSQL &= " AND PPAVersao.nrFundamentoLegal = (SELECT TOP 1 nrFundamentoLegal FROM PPAVersao WHERE PPAVersao.idStatusPPA = 0)"
            parSQL &= " AND PPAVersao.idFundamentoLegal = (SELECT TOP 1 idFundamentoLegal FROM PPAVersao WHERE PPAVersao.idStatusPPA = 0)"
        End If
        parSQL &= ")"
        ' The comparison holds when supCreateRecordset returns True, so the recordset is read only
        ' after it was created.
        If (Not supCreateRecordset(parSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                ANOPPA = rs("nranoppa").Value
            End If
            rs.Close()
        End If


        ' The result is 0 when the query fails or returns no row.
        funNrAnoPPAAtual = ANOPPA

    End Function

End Module
