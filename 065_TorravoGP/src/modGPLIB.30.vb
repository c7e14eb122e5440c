Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GP.Dominio
Imports GP.Global
Imports SULibrary
Imports VBLibrary

Partial Public Module modGPLIB


    '   -----------------------------------------------------------------------------------------------
    '   Função : CriticaDtReferencia
    '   Objetivo: Critica se existe registro para a data de referencia
    '   Parametros: PData, Data de referência
    '               PTpCalculo, Tipo de Cálculo
    '               PsqCalculo - Sequence de Cálculo
    '   Retorno : -1 - Não existe registro para a data de referência
    '   Data    : 23/09/2010
    '   -----------------------------------------------------------------------------------------------

    Public Function CriticaDtReferencia(PData As String, PtpCalculo As String, PsqCalculo As String) As Short
        Dim rs As DAORecordset
        Dim lErro As Short

        lErro = 0
        glbSQL = "Select top 1 dtCompetencia from Fichafinanceira "
        ' Jet SQL reads a date between # signs in month/day/year order, so the date is
        ' formatted as mm/dd/yyyy whatever the regional settings.
        glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        If Val(PtpCalculo) > 0 Then
            ' Str puts a leading space before positive numbers, so Trim removes it.
            ' Non-numeric input gives Val 0, so no filter is added.
            glbSQL = glbSQL & " and tpcalculo = " & Trim(Str(Val(PtpCalculo)))
            ' The sequence filter applies only when a calculation type is also given.
            If Val(PsqCalculo) > 0 Then
                glbSQL = glbSQL & " and sqCalculo = " & Trim(Str(Val(PsqCalculo)))
            End If
        End If

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rs)) = 0 Then
            ' An empty result means no entry exists for the month, which returns -1.
            If rs.EOF Then lErro = -1
            rs.Close()

        End If

        CriticaDtReferencia = CShort(lErro)
    End Function

    Private Function ObterData(ByVal Data As Object) As Date

        If Data Is Nothing Or IsNull(Data) Then
            ' Nothing converts to Date.MinValue, the empty date.
            Return Nothing
        End If

        Return CDate(Data)
    End Function


End Module
