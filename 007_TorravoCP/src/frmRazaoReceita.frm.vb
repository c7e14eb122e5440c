' Prints the movement section of a report and sets up its form. The page-break check reprints the
' movement header, and the form's options decide that header's account line and column layout. A
' word-wrap routine splits text into lines of a given width and sends each one through the same
' break check before printing. The configure button fills the shared report globals before it
' opens the configuration form modally. Loading reads the movement parameters and tags the form so
' that its first paint clears it.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports System.Windows.Forms
Imports Torravo.SC

Partial Public Class frmRazaoReceita
	Inherits SUControls.SUForm

	''' <summary>
	''' Runs before each wrapped line. When the print library reports that a new page began, the
	''' flag is recorded and the movement header is repeated at the top of that page.
	''' </summary>
	Private Sub subVerificaQuebra()

		If modSUPRINT.glbSaltouPagina Then
			locSaltouPagina = True
			Call subCabecalhoMovimento()
		End If

	End Sub

	Private Sub subCabecalhoMovimento()

        Dim strNomeConta As String
		strNomeConta = ""

		If ImprimeNomeConta Then
			locLinha = VBLibrary.VB6Methods.String6(132, " ")
			Call supMontaLinha(locLinha, "Conta  = ", 10, "E", 10)
            strNomeConta = CStr(snpReceita("cdReceita").Value)
            ' The description is looked up by the record's nature id. If the query fails, the sub
            ' returns here, so neither the account line nor the headings below are printed.
            If Not supCreateRecordset("SELECT cdNaturezaReceita, dsNaturezaReceita FROM DATAVIEW_NATUREZA_RECEITA WHERE idNaturezaReceita = " & snpReceita("idNaturezaReceita").Value, 0, Nothing, glbDatabaseMvtoODBC, TIPO_RECORDSET_DYNASET, 2) Then
                Exit Sub
            End If
            ' glbSnapShot holds the result of the query above. With no row, only the receipt code
            ' is printed.
            If Not glbSnapShot.EOF Then
                strNomeConta = strNomeConta & " - " & glbSnapShot("dsNaturezaReceita").Value & " - " & glbSnapShot("cdNaturezaReceita").Value
            End If
            Call supMontaLinha(locLinha, Mid(strNomeConta, 1, 110), 110, "E", 20)
            Call supImprimeLinha(locLinha, "")
		End If

        locLinha = VBLibrary.VB6Methods.String6(132, " ")
		Call supImprimeLinha("----------------------------------------------------------- Movimentação -----------------------------------------------------------", "")
		locLinha = VBLibrary.VB6Methods.String6(132, " ")
        ' Four heading layouts are possible. Option 0 adds the document, commitment and
        ' counterpart columns, and any value other than "N" adds the entry-number position.
        If optListar(0).Value = True Then
            If locidNumeraLancamento = "N" Then
                Call supImprimeLinha("Data       Histórico                 Nº e Data Docto   Empenho         Contrapartida                                           Valor", "")
            Else
                Call supImprimeLinha("Número    Data    Histórico              Nº e Data Docto   Empenho           Contrapartida                                     Valor", "")
            End If
        Else
            If locidNumeraLancamento = "N" Then
                Call supImprimeLinha("Data       Histórico                                                                                                           Valor", "")
            Else
                Call supImprimeLinha("          Data    Histórico                                                                                                    Valor", "")
            End If
        End If
        locLinha = VBLibrary.VB6Methods.String6(132, " ")

    End Sub

	Private Sub cmdConfigura_Click()
        Call VBLibrary.VB6Methods.DoEvents6()

        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80
        ' The first report parameter is a yes/no question. The validation string "SN" limits the
        ' answer to S or N.
        glbdsParametro1.Value = "Numera Lançamentos S/N ?"
        glbcdValidaParametro1.Value = "SN"

        Dim clsCtlFilho As clrConfiguracaoRelatorio
        clsCtlFilho = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' Month "99" sets the configuration form to annual period selection. Any other month
        ' limits it to days within a single month.
        If mskDtMes.Text = "99" Then
            clsCtlFilho.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelAnual
        Else
            clsCtlFilho.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiarioUnicoMes
        End If

        Call supAbreFormModal(clsCtlFilho, "", True)

        Call supVoltaCampo(mskCdReceita)
    End Sub

	Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        locBloqueiaCota = 0

		glbSQL = "SELECT * FROM ParametrosMovimento"

        ' On failure the pointer is reset and loading stops. locBloqueiaCota stays 0 and the tag
        ' is never set, so the first-paint clearing does not run.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TIPO_RECORDSET_DYNASET, glbPlataforma, snpParametrosMovimento) Then
			VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		If snpParametrosMovimento.EOF = False Then
			' Holds the result of comparing idBloqueiaSaldoCota with 2. When the table has no row,
			' it keeps 0.
			locBloqueiaCota = (snpParametrosMovimento("idBloqueiaSaldoCota").Value > 2)
		End If
		snpParametrosMovimento.Close()

        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            chkTipo(2).Caption = "&Deduções"
            chkTipo(3).Caption = "Est&orno de Deduções"
        End If
        Tag = "#LIMPAR#"
    End Sub

	Private Sub Form_Paint() Handles Me.Paint
        ' The tag set at load makes only the first paint clear the form and turn on key preview.
        ' Emptying the tag makes later repaints skip this.
        If Tag = "#LIMPAR#" Then
            Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub

	''' <summary>
	''' Returns the number of lines the text occupies at width parTamanho. With parDeveImprimir
	''' False, it only counts, so callers can measure text before printing it.
	''' </summary>
	Private Function funWordWrapString(ByVal parString As String, ByVal parTamanho As Short, ByVal parMargemEsquerda As Short, ByVal parDeveImprimir As Boolean) As Short
		Dim valCorteTotal As String
		Dim valCorteParcial As String
		Dim intCorteposicao As Short
		Dim intPosicao As Short
		Dim intRetorno As Short

        valCorteTotal = ""
        valCorteParcial = ""

        intRetorno = 0

        Do While parString <> ""

            If InStr(parString, Chr(13)) > 0 Then
                ' A carriage return in first position yields the segment " ", which becomes one
                ' blank printed line.
                If InStr(parString, Chr(13)) = 1 Then
                    valCorteTotal = " "
                Else
                    valCorteTotal = Strings.Left(parString, InStr(parString, Chr(13)) - 1)
                End If

                ' The slice drops the carriage return and the character after it. For example,
                ' "AB" & vbCrLf & "CD" has length 6 with CR at 3, so 6-3-1 = 2 and "CD" remains.
                If VBLibrary.VB6Methods.Len6(parString) - InStr(parString, Chr(13)) - 1 > 0 Then
                    parString = Strings.Right(parString, VBLibrary.VB6Methods.Len6(parString) - InStr(parString, Chr(13)) - 1)
                Else
                    parString = ""
                End If
            Else
                valCorteTotal = parString
                parString = ""
            End If

            Do While valCorteTotal <> ""

                If VBLibrary.VB6Methods.Len6(valCorteTotal) > parTamanho Then

                    intCorteposicao = 0

                    If InStr(valCorteTotal, " ") > 0 Then
                        ' The scan walks back from the end, keeps the latest space seen, and stops
                        ' at the first space at or before the width. For width 10 and "aaaa bbbbbb
                        ' cc", it passes the space at 12 and stops at 5, giving "aaaa " and then
                        ' "bbbbbb cc", for 2 lines.
                        For intPosicao = VBLibrary.VB6Methods.Len6(valCorteTotal) To 1 Step -1
                            If Mid(valCorteTotal, intPosicao, 1) = " " Then
                                intCorteposicao = intPosicao
                                If intPosicao <= parTamanho Then
                                    Exit For
                                End If
                            End If
                        Next
                        ' Spaces exist only beyond the width, so the text is hard-cut at exactly
                        ' parTamanho characters instead.
                        If intCorteposicao > parTamanho Then
                            intCorteposicao = 0
                        End If
                    End If

                    If intCorteposicao > 0 Then
                        valCorteParcial = Strings.Left(valCorteTotal, intCorteposicao)
                        valCorteTotal = Strings.Right(valCorteTotal, VBLibrary.VB6Methods.Len6(valCorteTotal) - intCorteposicao)
                        valCorteParcial = fugWordWrapCompletaBrancos(valCorteParcial, parTamanho)
                    Else
                        valCorteParcial = Strings.Left(valCorteTotal, parTamanho)
                        valCorteTotal = Strings.Right(valCorteTotal, VBLibrary.VB6Methods.Len6(valCorteTotal) - parTamanho)
                    End If
                Else
                    valCorteParcial = valCorteTotal
                    valCorteTotal = ""
                End If

                ' Only trailing blanks are trimmed. Leading spaces of the remainder stay on the
                ' next line.
                valCorteTotal = RTrim(valCorteTotal)

                If parDeveImprimir Then
                    Call subWordWrapImprime(parMargemEsquerda, valCorteParcial)
                End If

                intRetorno = intRetorno + 1

            Loop
        Loop

        funWordWrapString = intRetorno

    End Function

    Private Sub subWordWrapImprime(ByVal parMargemEsquerda As Short, ByVal parStringImprimir As String)
        Dim valLinha As String

        ' Checking before each line means a header repeated after a page skip lands above the
        ' wrapped text.
        Call subVerificaQuebra()

        valLinha = VBLibrary.VB6Methods.String6(parMargemEsquerda, " ") & parStringImprimir

        Call supImprimeLinha(valLinha, "")

    End Sub
#Region "Controles Designer"

    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents lblTipoRegistro As SUControls.SULabel
#End Region
End Class
