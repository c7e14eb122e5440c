' Builds the fixed-width type "12" line of a GFIP/SEFIP export and stores it in locRegistro12. The
' line is either taken from funBuscaReg12Normal or assembled field by field from form controls,
' the current snpFuncionario and SnpFPASEmpresa rows, and class-level totals. Along the way it
' sums open GpsPendente rows and asks BuscaValoresCooperativa for a cooperative value. The
' finished text goes through glbParametro and TiraEnter before it is saved. Because of On Error
' Resume Next, a failing step is skipped and the line is built from whatever values are left.
Imports GP.Comum
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SUControls
Imports GP.Comum.modComum
Imports GP.SQL.modGPSQL
Imports GP.Email.modGPEmail
Imports GP.Comum.modGPConst
Imports GP.GPLIB.modGPLIB
Partial Public Class clrGeracaoGfip
    Inherits SUControlador

#Region "Declarações"


#End Region

#Region "Código Clr"

    ''' <summary>
    ''' Money fields are written as whole cents with no decimal point, padded with leading zeros.
    ''' For example, 1234.567 becomes Fix(123456.7) = 123456, written as "000000000123456".
    ''' </summary>
    Private Sub GravaRegistro12()
        Dim locValor
        'Grava Registro 12 GFIP
        On Error Resume Next

      
        ' The first SEFIP option uses the prebuilt line and skips all of the assembly below.
        If optTipoSEFIP1.Value = True Then
            locRegistro = funBuscaReg12Normal()
            locRegistro12 = locRegistro
        Else
            locRegistro = "12"
            locRegistro = locRegistro & Trim(Str6(locTpInscricao))

            ' When totals are kept per branch, the branch's own inscription number takes the place
            ' of the company's.
            If LocTotalizaFilial = False Then
                locRegistro = locRegistro & Format6(locInscricao, "00000000000000")
            Else
                locRegistro = locRegistro & Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
            End If

            ' After this filler the line holds "12", the inscription type and 14 inscription
            ' digits, followed by 36 zeros.
            locRegistro = locRegistro & String6(36, "0")

            ' These collection codes write field 5 as zero. Only the individual value is cleared
            ' here; the grouped value can still win in the comparison below.
            If MskCdRecolhimento.Text = "130" Or MskCdRecolhimento.Text = "145" Or MskCdRecolhimento.Text = "307" Or MskCdRecolhimento.Text = "317" Or MskCdRecolhimento.Text = "327" Or MskCdRecolhimento.Text = "337" Or MskCdRecolhimento.Text = "345" Or MskCdRecolhimento.Text = "640" Or MskCdRecolhimento.Text = "650" Or MskCdRecolhimento.Text = "660" Or MskCdRecolhimento.Text = "904" Or MskCdRecolhimento.Text = "909" Or MskCdRecolhimento.Text = "911" Then
                locVlCampo5Reg12 = 0
            End If

            ' The competence is turned into the first day of its month so it can be compared. For
            ' example, 09/1998 becomes 01/09/1998, which is before 01/10/1998, so field 5 is
            ' zeroed.
            If CDate6("01/" & mskdtCompetencia.FormattedText) < CDate6("01/10/1998") Then
                locVlCampo5Reg12 = 0
            End If

            ' This covers competences from 01/2001 through 09/2003. For example, 09/2003 becomes
            ' 01/09/2003, which is earlier than 30/09/2003.
            If (CDate6("01/" & mskdtCompetencia.FormattedText) > CDate6("31/12/2000")) And (CDate6("01/" & mskdtCompetencia.FormattedText) < CDate6("30/09/2003")) Then
                locVlCampo5Reg12 = 0
            End If

            If snpFuncionario("IndConselheiroCI").Value = 1 Then
                locVlCampo5Reg12 = 0
            End If

            ' The larger of the grouped and individual values is written, so a grouped total above
            ' the employee value replaces it.
            If locVlCampo5Reg12Agrupada > locVlCampo5Reg12 Then
                locRegistro = locRegistro & Format6(Fix(locVlCampo5Reg12Agrupada * 100), "000000000000000")
            Else
                locRegistro = locRegistro & Format6(Fix(locVlCampo5Reg12 * 100), "000000000000000")
            End If

            If chkCompetencia13.Value Then
                locRegistro = locRegistro & String6(15, "0")
            Else
                locRegistro = locRegistro & String6(15, "0")
            End If

            If chkCompetencia13.Value Then
                locRegistro = locRegistro & String6(1, " ")
            Else
                locRegistro = locRegistro & String6(1, " ")
            End If

            locValor = ""
            ' The rural production value is padded by hand to 15 characters. For example, 12.34
            ' becomes 1234, and the loop adds 11 leading zeros. A value longer than 15 characters
            ' becomes all zeros rather than being cut short.
            locValor = Fix(VlProducaoRural * 100)

            Dim It As Short
            If Len6(locValor) <= 15 Then
                For It = 1 To 15 - Len6(locValor)
                    locValor = 0 & locValor
                Next

            Else
                locValor = "000000000000000"
            End If
            If chkCompetencia13.Value Then
                locRegistro = locRegistro + locValor
            Else
                locRegistro = locRegistro + locValor
            End If

            If chkCompetencia13.Value Then
                locRegistro = locRegistro & String6(15, "0")
            Else
                locRegistro = locRegistro & String6(15, "0")
            End If

            ' Blank filler blocks of 11, 4, 5, 6 and 6 characters follow, then 15 zeros and two
            ' 6-space blocks.
            locRegistro = locRegistro & String6(11, " ")

            locRegistro = locRegistro & String6(4, " ")

            locRegistro = locRegistro & String6(5, " ")

            locRegistro = locRegistro & String6(6, " ")

            locRegistro = locRegistro & String6(6, " ")

            If chkCompetencia13.Value Then
                locRegistro = locRegistro & String6(15, "0")
            Else
                locRegistro = locRegistro & String6(15, "0")
            End If

            If chkCompetencia13.Value Then
                locRegistro = locRegistro & String6(6, " ")
            Else
                locRegistro = locRegistro & String6(6, " ")
            End If

            If chkCompetencia13.Value Then
                locRegistro = locRegistro & String6(6, " ")
            Else
                locRegistro = locRegistro & String6(6, " ")
            End If

            'Totaliza o Valor GpsPendente

            locVlInssGpsPendente = 0
            locVlEntidadesGpsPendente = 0

            ' Pending GPS amounts are only read when the competence is at most one month before
            ' glbDtRef. For example, a competence of May with a reference of June gives 1 and
            ' reads them, while a reference of July gives 2 and leaves both totals at zero.
            If DateDiff6("m", locDtCompetencia, glbDtRef) <= 1 Then

                glbSQL = "Select distinct * From GpsPendente  "

                ' Only the first character of the activity type is used, with any double quote
                ' doubled so it stays inside the SQL string literal.
                glbSQL = glbSQL & " Where TpAtividade = """ & Replace(Left(SnpFPASEmpresa("TpAtividade").Value, 1), """", """""") & """"

                glbSQL = glbSQL & " AND CdFilial = " & snpFuncionario("cdFilial").Value

                glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricao)

                glbSQL = glbSQL & " AND dtCompetenciaEmitida = null"

                ' If the recordset cannot be opened, the mouse pointer is reset and the method
                ' exits, leaving locRegistro12 unchanged.
                If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAORecordset, glbPlataforma, snpgpsPendente) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpgpsPendente.EOF = False Then snpgpsPendente.MoveFirst()
                Do While snpgpsPendente.EOF = False
                    locVlInssGpsPendente = locVlInssGpsPendente + snpgpsPendente("VlINSS").Value
                    locVlEntidadesGpsPendente = locVlEntidadesGpsPendente + snpgpsPendente("VlEntidades").Value
                    snpgpsPendente.MoveNext()
                Loop
                snpgpsPendente.Close()
            End If

            Dim Valor = Val(MskCdRecolhimento.Text)

            ' This list of codes differs from the one that clears field 5. These codes clear only
            ' the pending INSS and entity totals.
            Select Case Valor
                Case 145, 307, 327, 345, 640, 660, 911
                    locVlInssGpsPendente = 0
                    locVlEntidadesGpsPendente = 0

            End Select

            ' Any choice other than the first list entry clears the pending totals, including no
            ' selection, where ListIndex + 1 is 0.
            If CboinRecolhimentoPrevSocial.ListIndex + 1 <> 1 Then
                locVlInssGpsPendente = 0
                locVlEntidadesGpsPendente = 0
            End If

            If CDate6("01/" & mskdtCompetencia.FormattedText) < CDate6("01/10/1998") Then
                locVlInssGpsPendente = 0
                locVlEntidadesGpsPendente = 0
            End If
            ' Both pending totals are written after all the clearing rules above, as 15-digit cent
            ' values.
            locRegistro = locRegistro & Format6(Fix(locVlInssGpsPendente * 100), "000000000000000")
            locRegistro = locRegistro & Format6(Fix(locVlEntidadesGpsPendente * 100), "000000000000000")
            'Final 

            '------------------------------------------------------------------------------------
            ' Inclusão 02/02/2003
            ' A partir desta versão, não aceita mais os campos Valor Retido na Fonte do Parcelamento
            ' do 13 Salário e Deduções. Estes campos serão zerados no momento da declaração da 
            ' competência13 (código 115) na geração do arquivo.

            locRegistro = locRegistro & String6(15, "0")
            ' These six fixed zero fields follow the comment above; none of them depends on input.
            locRegistro = locRegistro & String6(15, "0")
            locRegistro = locRegistro & String6(15, "0")
            locRegistro = locRegistro & String6(15, "0")
            locRegistro = locRegistro & String6(15, "0")
            locRegistro = locRegistro & String6(15, "0")
            '------------------------------------------------------------------------------------
            'SE A SEMPRESA TOTALIZA POR FILIAL, PESQUISA OS VALORES PARA CADA FILIAL.
            glbItemSelect = 0
            ' Passing 0 asks for the company-wide cooperative value, and passing the branch code
            ' asks for that branch's value.
            If LocTotalizaFilial = False Then
                glbItemSelect = BuscaValoresCooperativa(0)
            Else
                glbItemSelect = BuscaValoresCooperativa(snpFuncionario("cdFilial").Value)
            End If

            ' For competence 13 the cooperative field is all zeros; otherwise the value from
            ' BuscaValoresCooperativa is written in cents.
            If chkCompetencia13.Value Then
                locRegistro = locRegistro & String6(15, "0")
            Else
                '03/02/2004 - quando a ação fiscal, multa e juros constante no 
                'manual não esta numericamente correto será usado as informações que se encontra
                'no DJ (Declaração de Ajuste Anual), condição que não foi implementada de como 
                'utilizar, haja o informe dos tributos incidente sobre o 13 SALÁRIO. Por este 
                'motivo as informações do item 8.4 manual não serão mais geradas. Até uma nova 
                'versão.


                locRegistro = locRegistro & Format6(Fix((glbItemSelect * 100)), "000000000000000")
            End If

            '---------------------

            locRegistro = locRegistro & String6(45, "0")

            locRegistro = locRegistro & String6(6, " ")

            ' The asterisk closes the line after the final 45 zeros and 6 spaces.
            locRegistro = locRegistro & "*"

            ' TiraEnter works on glbParametro, so the line is copied there before the call and
            ' read back from it afterwards.
            glbParametro = locRegistro

            TiraEnter()

            locRegistro = glbParametro
            ' locRegistro12 keeps the final line for whatever writes the file.
            locRegistro12 = locRegistro
        End If


    End Sub
#End Region
#Region "Bind"
#End Region


End Class
