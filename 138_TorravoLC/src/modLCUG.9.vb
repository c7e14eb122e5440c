' Answers three database lookups about management units (UG) and one user permission, each through
' its own SQL query built from arguments and the globals glbDatabase, glbDataBaseODBC,
' glbPlataforma and glbCdUsuario. Results are read only when supCreateRecordset returns False, or
' from a clsContainer, and opened recordsets are closed after reading. On a runtime error each
' function shows the translated error message and returns its current value, so callers get the
' default instead of an exception.
Imports VBLibrary
Imports VBLibrary.Compatibility.VB6
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Data.SqlDbType
Imports [AS].Comum.modXLIB
Imports SUControls.modSUControl


Partial Public Module modLCUG

    '------------------------------------------------------------------------------------------------------------------------
    '               procedimento: funPossuiUnicaUG
    '               objetivo....: Verificar se a Entidade/ano possui unicamente uma UG.
    '               parametros..: 'pardtAno = Ano para pesquisa
    '               retorno.....: 
    '------------------------------------------------------------------------------------------------------------------------
    Public Function funPossuiUnicaUG(pardtAno As Short) As Boolean
        On Error GoTo Err_Sub

        Dim Tabela As DAORecordset

        ' Stays False when the query cannot be opened or when an error occurs.
        funPossuiUnicaUG = False

        'Montar o SQL DISTINCT (somente se ano e UG forem diferentes, então são UGs diferentes)
        If Not supCreateRecordset("SELECT UNIDADEGESTORA.cdUnidadeGestora FROM UNIDADEGESTORA" & _
                                  " WHERE DTANO = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2" & _
                                  "                WHERE UG2.cdUnidadeGestora = UNIDADEGESTORA.cdUnidadeGestora" & _
                                  "                  AND UG2.dtAno <= " & pardtAno & _
                                  "               )", _
                                  _
                                  0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, Tabela) Then

            If Tabela.RecordCount = 1 Then
                funPossuiUnicaUG = True
                Tabela.Close()
            Else
                Tabela.Close()
            End If
        End If

Exit_Function:
        Exit Function

Err_Sub:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICON_ERROR)
        Resume Exit_Function
    End Function


    '------------------------------------------------------------------------------------------------------------------------
    '               procedimento: funRetornaUGAdministracaoDireta()
    '               objetivo....: Retorna UG da administração direta
    '------------------------------------------------------------------------------------------------------------------------
    Public Function funRetornaUGAdministracaoDireta() As Short
        On Error GoTo Err_Sub

        Dim Tabela As DAORecordset
        ' -1 means no matching UG or a failure.
        funRetornaUGAdministracaoDireta = -1
        ' Only units with idTipoInstituicao 1 and codes below 9990 qualify. Only the first
        ' returned row is read.
        If Not supCreateRecordset("SELECT DISTINCT cdUnidadeGestora " & _
                                  " FROM UNIDADEGESTORA " & _
                                  " WHERE idTipoInstituicao = 1 " & _
                                  "   AND cdUnidadeGestora < 9990 ", _
                                  _
                                  0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, Tabela) Then

            If Not Tabela.EOF Then
                funRetornaUGAdministracaoDireta = CShort(Tabela("cdUnidadeGestora").Value)
                Tabela.Close()
            Else
                Tabela.Close()
            End If
        End If

Exit_Function:
        Exit Function

Err_Sub:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICON_ERROR)
        Resume Exit_Function
    End Function

    ''' <summary>
    ''' Returns True when the global parameter allows it for everyone, or when the current user is
    ''' listed for the given UG. Otherwise, and on error, it returns the Boolean default False.
    ''' </summary>
    Public Function funPermiteTermoAditivoSuperiorA25(parUG As Integer) As Boolean
        On Error GoTo Err_Sub

        Dim strSQL As String = ""

        Dim lclContainer As New clsContainer

        ' Val turns a missing or non-numeric parameter into 0, which falls through to the per-user
        ' check.
        If Val(funLeParametro("InPermiteTermoAditivoSuperiorQue25")) <> 0 Then
            funPermiteTermoAditivoSuperiorA25 = True
            GoTo Exit_Function
        End If

        strSQL = "SELECT PKID FROM USUARIOS_AUTORIZADOS_TERMO_ADITIVO"
        strSQL = strSQL & " WHERE FK_USUARIO = " & glbCdUsuario
        strSQL = strSQL & "   AND FK_UG = " & parUG

        lclContainer.LoadFromSQL(strSQL, Nothing, 0, False)

        ' Any row for this user and UG pair grants the permission.
        funPermiteTermoAditivoSuperiorA25 = (Not lclContainer.EOF)

        lclContainer = Nothing

Exit_Function:
        Exit Function

Err_Sub:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICON_ERROR)
        Resume Exit_Function
    End Function

End Module
