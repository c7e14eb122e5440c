' Builds the fixed-width type 32 record for an intermittent worker's movement and hands it to
' GravaMovimento. The record is assembled in the shared field locRegistro from the current
' snpFuncionario row and company data. A key is then cut from the finished text using Layout32
' positions, so the field order built here must match that table.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports Torravo.GP.GPeSocial.Model.Types

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    ' Layout do Registro 32

    '''-----------------------------------------------------------------
    '''<summary>
    ''' Geração das informações de movimentação dos trabalhadores intermitentes - Registro 32
    '''</summary>
    '''<param name="pCdMovimentacao">Código do motivo da movimentação</param>
    Private Sub GravaRegistro32Intermitente(ByVal pCdMovimentacao As String)
        Try
            If locTpCalculo = 6 Then Exit Sub 'Férias
            ' Both early exits return before locRegistro is assigned, so it keeps whatever it held
            ' before.
            If chkCompetencia13.Value Then Exit Sub

            locRegistro = "32"
            Dim mcs As String
            locRegistro = locRegistro & Trim(Str6(locTpInscricao))

            ' When branch totals are on, the 14-digit inscription comes from the employee's branch
            ' instead of locInscricao.
            If Not LocTotalizaFilial Then
                locRegistro = locRegistro & Format6(locInscricao, "00000000000000")
            Else
                locRegistro = locRegistro & Format6(snpFuncionario!NrInscricaoFilial.Value, "00000000000000")
            End If

            locRegistro = locRegistro & String6(15, " ")

            CompletaComBrancos(Mid(snpFuncionario!nrPis.Value, 1, 11), 11)
            LocPisAtu = Mid(snpFuncionario!nrPis.Value, 1, 11)

            locRegistro = locRegistro & Format6(snpFuncionario!dtAdmissao.Value, "ddmmyyyy")
            locRegistro = locRegistro & Format6(snpFuncionario!cdCategoriaTrabalhador.Value, "00")

            locNome = funTiraAcentuacao(snpFuncionario!nmFuncionario.Value)
            locNome = Trim(Left(LimpaDados(locNome, 0), 60))

            ' The name is trimmed to at most 60 characters and then padded to 70. For example, a
            ' 45-character name gets 25 spaces.
            locRegistro = locRegistro & Mid(locNome, 1, 70) & Space(70 - Len6(Mid(locNome, 1, 70)))

            CompletaComBrancos(Trim(UCase(pCdMovimentacao)), 2)

            locRegistro = locRegistro & Format6(snpFuncionario!dtAdmissao.Value, "ddmmyyyy")

            locRegistro = locRegistro & String6(1, " ")
            locRegistro = locRegistro & String6(225, " ")
            locRegistro = locRegistro & "*"

            'Posiciona para o código da empresa / matricula / Sucontrato
            glbParametro = locRegistro
            ' TiraEnter works on glbParametro, so the record is copied there and back around the
            ' call.
            TiraEnter()
            locRegistro = glbParametro

            mcs = ""
            ' The key joins Layout32 fields 2 to 5, 10 and 11. If the field widths above change,
            ' these slices shift.
            mcs = mcs & Mid(locRegistro, Layout32(2).PosIni, Layout32(2).Tamanho)
            mcs = mcs & Mid(locRegistro, Layout32(3).PosIni, Layout32(3).Tamanho)
            mcs = mcs & Mid(locRegistro, Layout32(4).PosIni, Layout32(4).Tamanho)
            mcs = mcs & Mid(locRegistro, Layout32(5).PosIni, Layout32(5).Tamanho)
            mcs = mcs & Mid(locRegistro, Layout32(10).PosIni, Layout32(10).Tamanho)
            mcs = mcs & Mid(locRegistro, Layout32(11).PosIni, Layout32(11).Tamanho)

            GravaMovimento(32, snpFuncionario!cdMatricula.Value, snpFuncionario!Sqcontrato.Value, mcs, locRegistro, locEmpresas(locY).campo1, glfCdUltimaModalidade)
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
