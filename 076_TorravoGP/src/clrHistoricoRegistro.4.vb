' Belongs to the controller of an employee history screen whose records cover dependents, leave,
' position, salary, lotação, vacation, union, notes, previous service and vínculo. The code prints
' the fixed-width export layout as a report, clears the screen in two stages, runs either a disk
' export or a printed report from one OK button, and opens the employee selection form. Printing
' and selection share the dadosSelecaoFuncionario object: cmdSeleciona_Click and the print branch
' of cmdOkexporta_Click set the same six display flags on it before showing frmSeleciona or
' calling Imprime. The export branch opens the output file into glfNumeroFile and sets
' modSUPRINT.glbNomeArquivoDisco before calling ExportacaoArquivo, then closes that file number.
' sbbButtonBar_Limpa resets the loaded-employee state (glfcdpessoa, glfCdLotacao, grid, export
' panel) that the other handlers work from.
Imports System
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6
Imports VBLibrary
Imports System.Security
Imports VBLibrary.VBRUN
Imports GPFunctions
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.ApplicationServices
Imports Torravo.GP.DAO
Imports VBLibrary.VB6StringMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6DateTimeMethods
Imports VBLibrary.VB6InformationMethods

Partial Public Class clrHistoricoRegistro
    Inherits SULibrary.SUControlador

#Region "Estruturas"

    'Estrutura de Máscara com matrícula e contrato

    'código da pessoa


#End Region


    ''' <summary>
    ''' Prints the record layout of the export file as a report. Each field gets one detail line
    ''' holding its label (column 1), start position (column 3), length (column 5) and data type
    ''' (column 7). Fields are grouped by record type with blank lines between groups, and a legend
    ''' of the ten type codes closes the report. Where fields are contiguous, start plus length
    ''' gives the next start, e.g. 3 + 17 = 20 for the ficha number.
    ''' </summary>
    Private Sub cmdLayout_Click()
        Try
            ' The hourglass is set back to vbDefault on the early exit below and again after
            ' supFinalizaRelatorio, so any new exit added to this method must restore it too.
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Report 61 is started with the company name wrapped in "<@" and "@>". If
            ' initialisation returns False, nothing is printed and the method leaves at once.
            If Not SULibrary.modSUPRINT.supInicializaRelatorio(61, "<@" & modComum.glbNomeEmpresa & "@>", Nothing) Then
                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Tipo de Registro"
            ' Columns 2, 4 and 6 are set to a single space only in this first block. glbColunas is
            ' a shared module array, so these separators stay in place for every later line, which
            ' rewrites only columns 1, 3, 5 and 7.
            SULibrary.modSUPRINT.glbColunas(2).dsTexto = " "
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "1"
            SULibrary.modSUPRINT.glbColunas(4).dsTexto = " "
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "2"
            SULibrary.modSUPRINT.glbColunas(6).dsTexto = " "
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            ' supMontaImprimeLinhaDetalhe emits whatever glbColunas holds now, so each field's
            ' four columns must be complete before this call and are then overwritten for the next
            ' field.
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            ' The first three fields are the type code (positions 1–2), Inscricao Estadual (3–19)
            ' and the ficha number (20–26). Every later group restarts at 27, so in the printed
            ' layout these three form the prefix of all record types.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Inscricao Estadual"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "3"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "17"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Numero da Ficha"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "20"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "7"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Nome Dependente"
            ' Dependent fields run back to back: 27 + 30 = 57 for birth date, 57 + 10 = 67 for
            ' sex, 67 + 1 = 68 for degree, 68 + 20 = 88. The two S/N flags then take single
            ' positions 88 and 89.
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "30"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Data Nascimento"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "57"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Sexo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "67"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "1"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Grau Dependencia"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "68"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "20"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Dependente IR"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "88"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "1"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "(S/N)"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Dependente INSS"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "89"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "1"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "(S/N)"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            ' A blank line separates record-type groups. Positions in the next group start again
            ' at 27.
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Leave group (type 2): start date 27–36, return date 37–46, days 47–49, then a
            ' 20-character reason from 50.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Data Início Afast."
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Data Retorno Afast."
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "37"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Dias"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "47"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "3"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Motivo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "50"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "20"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Position group (type 3): change date, code, description, and reason code and
            ' description, ending at 98 (79 + 20 − 1).
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Data Alt. Cargo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Código Cargo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "43"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "3"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Descricao Cargo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "46"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "30"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Cód.Motivo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "76"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "3"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Descr.Motivo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "79"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "20"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Salary group (type 4) is the widest layout. It mixes dates with Decimal amounts and
            ' ends at position 148 (142 + 7 − 1) with the salary variation.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Data Alt. Salário"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Início Validade Fxa"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "37"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Fim Validade Fxa"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "47"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Faixa Slr"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "63"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "3"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Cód.Motivo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "66"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "3"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Descr.Motivo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "69"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "20"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Valor Salário Fxa"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "89"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "13"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Decimal"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Variação Fxa"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "102"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "7"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Decimal"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Início Validade Salário"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "109"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Final Validade Salário"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "119"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Valor Salário"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "129"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "13"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Decimal"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Variação Slr"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "142"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "7"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Decimal"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Lotação group (type 5): change date at 27–36 followed by a 40-character lotação text
            ' at 37–76.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Data Alt. Lotação"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Lotação"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "37"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "40"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Vacation group (type 6): acquisition period and enjoyment dates in consecutive
            ' 10-character slots from 27 to 66, then days, bonus days and situation through 82.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Período Início Férias"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Período Fim Férias "
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "37"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Início Gozo Férias"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "47"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Fim Gozo Férias"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "57"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Dias Férias"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "67"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "3"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Dias Abono"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "70"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "3"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Situação"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "73"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Union group (type 7): a 4-digit year at 27–30, a 15-character Decimal amount at
            ' 31–45 and a 40-character name at 46–85.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Ano Pagto Sindicato"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "4"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Número"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Valor Pagto Sindicato"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "31"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "15"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Decimal"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Nome Sindicato"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "46"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "40"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Notes group (type 8) is a single 50-character text at 27–76.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Anotações"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "50"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Texto"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Previous service group (type 9): two dates at 27–36 and 37–46, then a 30-character
            ' field from 47.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Dt. Inicio Per. Ant."
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Dt. Fim Per. Ant."
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "37"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Vínculo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "47"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "30"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' Vínculo group (type 10): start date at 27–36, then a 30-character field from 37.
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Dt. Início Vínculo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "27"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "10"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.glbColunas(1).dsTexto = "Vínculo"
            SULibrary.modSUPRINT.glbColunas(3).dsTexto = "37"
            SULibrary.modSUPRINT.glbColunas(5).dsTexto = "30"
            SULibrary.modSUPRINT.glbColunas(7).dsTexto = "Data"
            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
            SULibrary.modSUPRINT.supImprimeLinha("", "")
            ' The legend maps the numeric codes carried in the first field to group names, in the
            ' same order as the groups printed above.
            SULibrary.modSUPRINT.supImprimeLinha("Tipos de Registro:", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 1 - Dependentes", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 2 - Afastamento", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 3 - Cargo", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 4 - Salário", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 5 - Lotação", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 6 - Férias", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 7 - Sindicato", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 8 - Anotações", "")
            SULibrary.modSUPRINT.supImprimeLinha(" 9 - Tempo Anterior", "")
            SULibrary.modSUPRINT.supImprimeLinha("10 - Vínculo", "")
            ' Closes the report opened by supInicializaRelatorio; the pointer reset comes only
            ' after it.
            SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            ' Errors go to the shared handler with the VB Err object rather than the caught
            ' exception.
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears in two stages depending on whether the matricula and name inputs are unlocked. A
    ''' first press clears typed selection criteria. A press after an employee has been loaded
    ''' unlocks the inputs and discards the loaded data.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            ' Both inputs enabled means the user is still entering criteria. Only the typed values
            ' are cleared, focus goes to the name field and the Seleciona button is enabled again.
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNrFichaRegistro.Clear()
                txtNmFuncionario.Enabled = True
                SULibrary.modSULIB.supVoltaCampo(txtNmFuncionario)
                sbbButtonBar.Buttons("Seleciona").Enabled = True
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                SULibrary.modSULIB.supVoltaCampo(txtCdMatricula)
                ' The person code, lotação, filial label, grid and export panel are reset so that
                ' no later handler sees the previous employee's data.
                glfcdpessoa = 0
                glfCdLotacao = ""
                lblnmFilial.Caption = ""
                Limpa_Grid()
                panExporta.Visible = False
            End If
            ' Runs in both branches, so glbCdAtivo is always 0 after a clear.
            modGPLIB.glbCdAtivo = 0
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' One OK button serves a shared panel. If fraExporta is visible it writes a disk file;
    ''' otherwise it prints the report.
    ''' </summary>
    Public Sub cmdOkexporta_Click()
        Try
            If fraExporta.Visible Then
                ' A blank or whitespace-only name is rejected with an exclamation box (48), and
                ' focus returns to the name field.
                If Trim(txtNmArquivo.Text) = "" Then
                    SULibrary.modSULIB.supSMsgBox("Informe o nome do arquivo de saída.", 48)
                    SULibrary.modSULIB.supVoltaCampo(txtNmArquivo)
                    Exit Sub
                End If
                ' Dir6 returns a non-empty name when a normal file with that path exists. The
                ' prompt uses Yes/No with a question icon (36). Only a Yes answer (6) deletes the
                ' file; any other answer leaves the method with the file untouched.
                If VB6Methods.Dir6(txtNmArquivo.Text, FileAttribute.Normal) <> "" Then
                    If SULibrary.modSULIB.supFMsgBox("Arquivo " & txtNmArquivo.Text & " já existe. Deseja recriá-lo?", 36, 0) = 6 Then
                        Kill(txtNmArquivo.Text)
                    Else
                        Exit Sub
                    End If
                End If
                ' FreeFile6 supplies an unused file number. It is kept in the form-level
                ' glfNumeroFile, and that same number is closed after ExportacaoArquivo returns.
                glfNumeroFile = CShort(VB6FileMethods.FreeFile6(0))
                VB6FileMethods.FileOpen6(glfNumeroFile, txtNmArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                ' If an open error is reported, the file number is zeroed and the export is
                ' abandoned before any control is disabled.
                If Err.Number <> 0 Then
                    glfNumeroFile = 0
                    SULibrary.modSULIB.supSMsgBox("Erro na criação do arquivo de saída.", 16)
                    Exit Sub
                End If
                ' The disk name is "IN", then S or N from the accent checkbox (any non-zero value
                ' counts as checked), then the file path. For example, checked with "saida.txt"
                ' gives "INSsaida.txt".
                SULibrary.modSUPRINT.glbNomeArquivoDisco = "IN" & If(chkAcentuacao.Value <> 0, "S", "N") & txtNmArquivo.Text
                ' The form and panel controls are disabled while ExportacaoArquivo runs, which
                ' blocks a second export from starting. They are re-enabled only after the file is
                ' closed.
                Form.Enabled = False
                cmdOkexporta.Enabled = False
                cmdCancelexporta.Enabled = False
                fraExporta.Enabled = False
                ExportacaoArquivo()
                VB6FileMethods.FileClose6(glfNumeroFile)
                fraExporta.Enabled = True
                panExporta.Visible = False
                cmdOkexporta.Enabled = True
                cmdCancelexporta.Enabled = True
                Form.Enabled = True
            Else
                ' Print branch. A typed matricula greater than 0 skips the selection form and uses
                ' filter "M" with one entry. ReDim(1) creates indices 0 and 1, but only index 1 is
                ' filled, so the list is read as 1-based. The values come from
                ' modComum.glbCdMatricula and glbSqContrato, not from the text box, so those
                ' globals must already hold the loaded employee.
                If Val(txtCdMatricula.Text) > 0 Then
                    dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
                    ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)
                    dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = modComum.glbCdMatricula
                    dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = CStr(modComum.glbSqContrato)
                    Imprime()
                    Exit Sub
                End If
                ' These are the same six flags cmdSeleciona_Click sets: show and include dismissed
                ' employees, show cedência and função, and hide the from–to dates and other
                ' screens.
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
                ' glfDtRef takes whatever dtAte the shared selection object holds at this point.
                glfDtRef = dadosSelecaoFuncionario.dtAte
                ' When GlbFechaSeleciona is True, printing is skipped. The panel is hidden in both
                ' cases.
                If Not modGPLIB.GlbFechaSeleciona Then
                    Form.Enabled = False
                    cmdOkexporta.Enabled = False
                    cmdCancelexporta.Enabled = False
                    fraImprime.Enabled = False
                    Imprime()
                    Form.Enabled = True
                    cmdOkexporta.Enabled = True
                    cmdCancelexporta.Enabled = True
                    fraImprime.Enabled = True
                End If
                panExporta.Visible = False
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the same six display flags as the print branch, then passes the shared
    ''' dadosSelecaoFuncionario object itself to frmSeleciona.Show.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
