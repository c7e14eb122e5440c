' Runs the table-altering statement in glbSQL under a progress display and reacts to the code its
' execution returns. The table name is cut from the statement text and used both for the display
' and for repairs. On code 1505, duplicate rows are removed and the statement is rerun; on 8111
' for WKCALCULO, two columns are altered before rerunning.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum
Imports Torravo.GP.modSupport
Imports SUControls

Partial Public Class clrFormPrincipal
    Inherits SULibrary.SUControlador

    Sub ExecutaSQL()

        Dim strComplementoSQL As String = ""

        ' Starts one character past "TABLE " and takes 50 characters; for "ALTER TABLE WKCALCULO
        ' WITH ...", InStr gives 7, so Mid starts at 13.
        glbParametro1 = Mid(glbSQL, InStr(glbSQL, "TABLE") + 6, 50)
        glbParametro1 = Mid(glbParametro1, 1, InStr(glbParametro1, "WITH") - 1)
        'Efetua alteração de campos
        InstanciaProgressoCria("Aguarde...", 0, False, glbParametro1, "", "", "", False)
        ' Lets the progress window repaint before the statement runs.
        VBLibrary.VB6Methods.DoEvents6()

        ' Converts the result to text so it can be matched against the codes below.
        glbParametro = CStr(supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma))
        Select Case glbParametro
            Case "1779", "-1", "4902"
                'Tipo de dado inválido para a coluna
                'Já existe uma chave primária para essa tabela
                'Painel ja esta em primeiro plano
            Case "1505"
                'Tabela já contém chave primária.
                strComplementoSQL = Mid(glbSQL, InStr(glbSQL, "(") + 1)
                ' Passes the text between the first "(" and ")" plus a comma, so "(cdMatricula,
                ' sqContrato)" becomes "cdMatricula, sqContrato,".
                ExcluiRegistrosDuplos(glbParametro1, Mid(strComplementoSQL, 1, InStr(strComplementoSQL, ")") - 1) & ",")
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
            Case "8111"
                If Trim(UCase(glbParametro1)) = "WKCALCULO" Then
                    strComplementoSQL = " Alter table  WKCALCULO " & _
                                        " alter column cdMatricula integer not null"
                    ' Each step runs only if the previous call's result passes this check, and
                    ' glbSQL is issued last.
                    If (Not supCreateRecordset(strComplementoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
                        strComplementoSQL = " Alter table  WKCALCULO " & _
                                            " alter column sqContrato smallint not null"
                        If (Not supCreateRecordset(strComplementoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

End Class
