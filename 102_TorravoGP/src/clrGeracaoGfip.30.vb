' Builds parts of the type 30 worker records for a GFIP file and looks up the worker data those
' records need. The retification routine rewrites the harmful agent field of a previous-period
' record in place, using the code mapping below, and then calls VerificaAfastamentos. The two
' lookup functions query the company database through the shared glbSQL string and connection
' globals, and each returns a fallback value when no row is found.
Option Strict Off
Option Explicit On

Imports GP.Comum.Types
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Comum
Imports GP.Comum.DadosCamadas.GPBEntidades
Imports GP.Comum.BLLCamadas.GPBLL
Imports GP.Comum.DadosCamadas.TabelasAuxiliares
Imports GP.Comum.DadosCamadas.TabelasAuxiliares.Enumerados
Imports SULibrary.modSULIB
Imports GP.Auxiliares
Imports GP.Depreciados
Imports SULibrary

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

#Region "Variaveis Layout"

#End Region

#Region "Funções Auxiliares"

    ''' <summary>
    ''' The record is changed in place through ByRef. Nothing happens when no benefit was generated
    ''' or when the worker category falls outside 1–7 and 11–25.
    ''' </summary>
    Private Sub subRecureAgenteNocivoRetificadora(ByRef pRegistro30CompetenciaAnterior As String, pinGerouBeneficio As Short, pCdCategoriaTrabalhador As Integer, pCdAgenteNocivo As Integer, pAfastMaternidade As Short)
        If pinGerouBeneficio = 0 Then Exit Sub
        If pCdCategoriaTrabalhador >= 1 AndAlso pCdCategoriaTrabalhador <= 7 Then
            'Regra Retificadora - 171.5 - G
            Mid(pRegistro30CompetenciaAnterior, Layout30(19).PosIni, Layout30(19).Tamanho) = funRecuperaAgenteNocivo(pCdAgenteNocivo, pAfastMaternidade, pinGerouBeneficio)
            VerificaAfastamentos()
        ElseIf pCdCategoriaTrabalhador >= 11 AndAlso pCdCategoriaTrabalhador <= 25 Then
            'Regra Retificadora - 171.5 - G
            Mid(pRegistro30CompetenciaAnterior, Layout30(19).PosIni, Layout30(19).Tamanho) = funRecuperaAgenteNocivo(pCdAgenteNocivo, pAfastMaternidade, pinGerouBeneficio)
            VerificaAfastamentos()
        End If
    End Sub

    Private Function funRecuperaAgenteNocivo(pCdAgenteNocivo As Integer, pEhMaternidade As Integer, pBeneficio As Integer) As String
        ' Option Strict Off makes this a bitwise test. For example, maternity 0 and benefit 1 with
        ' agent 2 gives 1 And True (-1) = 1, which is nonzero, so the result is "06".
        If (pEhMaternidade Or pBeneficio) And pCdAgenteNocivo < 5 Then
            Select Case pCdAgenteNocivo
                Case 0, 1 : Return "05"
                Case 2 : Return "06"
                Case 3 : Return "07"
                Case 4 : Return "08"
            End Select
        End If

        ' Without maternity or benefit, agent 0 becomes two blanks and any other code is
        ' zero-padded, so 9 becomes "09".
        If pCdAgenteNocivo = 0 Then
            Return "  "
        Else
            Return VB.Format(pCdAgenteNocivo, "00")
        End If
    End Function

    Public Function funFuncionarioFuncao(ByVal parCdCargo As Short, ByVal parCdFuncao As String) As String
        Dim rsLoc As DAORecordset

        ' "0" is returned when no cargoFuncao row matches or the query fails.
        funFuncionarioFuncao = "0"

        glbSQL = "Select * from cargoFuncao where cdCargo = " & parCdCargo
        ' Double quotes inside the function code are doubled so the quoted SQL literal stays
        ' intact.
        glbSQL = glbSQL & " AND cdFuncao = """ & Replace(parCdFuncao, """", """""") & """"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward,
                              glbPlataforma, rsLoc) Then
            If Not rsLoc.EOF Then
                funFuncionarioFuncao = Format(rsLoc!CdGrupoCboFuncao.Value, "00000")
            End If

            rsLoc.Close()
        End If
    End Function

    Public Function funFuncionarioPossuiFuncaoCadastrada(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As String
        funFuncionarioPossuiFuncaoCadastrada = ""

        glbSQL = "SELECT TOP 1 cdFuncaoCargo FROM MovimentoFuncao"
        glbSQL = glbSQL & " WHERE cdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & parSqContrato
        ' This is the last day of the competence month: day 1, plus one month, minus one day. It
        ' is written as mm/dd/yyyy between # signs for the SQL date literal.
        glbSQL = glbSQL & " AND #" & Format(DateAdd("d", -1, DateAdd("m", 1, "01/" & Format(mskdtCompetencia.Text, "00/0000"))), "mm/dd/yyyy") & "# BETWEEN dtInicio AND dtFim"

        Dim rsLoc As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward,
                              glbPlataforma, rsLoc) Then
            If Not rsLoc.EOF Then
                ' A blank function code counts as not registered, so the result stays "".
                If Trim(rsLoc!cdFuncaoCargo.Value) > "" Then
                    funFuncionarioPossuiFuncaoCadastrada = rsLoc!cdFuncaoCargo.Value
                End If
            End If

            rsLoc.Close()
        End If

    End Function

#End Region

End Class
