' Opens the parameter dialog for one field of the file layout and writes the result back to the
' layout table and to the field's label on the form. The field's TabPosicaoCampo entry is copied
' into the shared glbParametroCampo. Its label is highlighted, its repetition copies are unloaded
' and frmParametroCampo2 is shown. Afterwards the label colours are restored. If the dialog leaves
' inOperacao at CN_EXCLUI, the label is removed. Otherwise the edited values go back into the
' table, the copies are rebuilt, the caller's description text is recomputed and the label is
' moved. PTipoRegistro picks the header (1), detail (2) or trailer (3) label arrays.
Option Strict Off
Option Explicit On

Partial Public Class frmFormatacaoArquivo
    Inherits frmBase
	
	''' <summary>
	''' Index is both the entry in TabPosicaoCampo and the label's index in the chosen array.
	''' pDescricao receives the text built at the end from the field's type.
	''' </summary>
	Private Sub subParametroCampo(ByVal Index As Integer, ByRef pDescricao As String, ByVal PTipoRegistro As Integer)
        Dim vForeColor As Object
        Dim vBackColor As Object
		
		glbControl = sbbButtonBar
		
		' The dialog's input and output pass through glbParametroCampo: it is filled here and read
		' back once the dialog has closed.
		glbParametroCampo.nrCampoBoletim = TabPosicaoCampo(Index).cdCampo
        glbParametroCampo.dsCampo = TabPosicaoCampo(Index).dsCampo
        glbParametroCampo.dsCampo = TabPosicaoCampo(Index).dsCampo
        glbParametroCampo.vlTamanhoCampo = TabPosicaoCampo(Index).nrTamanhoCampo
        glbParametroCampo.vlDecimaisCampo = TabPosicaoCampo(Index).nrDecimaisCampo
        glbParametroCampo.inMascaraCampo = TabPosicaoCampo(Index).dsMascaraCampo
        glbParametroCampo.tpCampo = TabPosicaoCampo(Index).tpCampo
        glbParametroCampo.nrRepeticoes = TabPosicaoCampo(Index).nrRepeticoes
        glbParametroCampo.nrLinha = TabPosicaoCampo(Index).nrLinha
        ' The table keeps columns multiplied by 120, and the dialog gets them divided by 120. For
        ' example, 2400 becomes 20, and the write-back multiplies again so 20 returns as 2400.
        glbParametroCampo.nrColuna = CShort(TabPosicaoCampo(Index).nrColuna / 120)
        glbParametroCampo.nrCampoAcumulador = TabPosicaoCampo(Index).nrCampoAcumulador
        glbParametroCampo.vlConteudo = TabPosicaoCampo(Index).vlConteudo
		
		' Saves the label's colours as OLE values before painting its background with QBColor(1),
		' so they can be put back after the dialog whatever it does.
		If PTipoRegistro = 1 Then
            vForeColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoHeader.Item(Index).ForeColor)
            vBackColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoHeader.Item(Index).BackColor)
            lbldsCampoHeader.Item(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(QBColor(1))
        End If
        
        If PTipoRegistro = 2 Then
            vForeColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoDetalhe.Item(Index).ForeColor)
            vBackColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoDetalhe.Item(Index).BackColor)
            lbldsCampoDetalhe.Item(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(QBColor(1))
        End If
        
        If PTipoRegistro = 3 Then
            vForeColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoTrailer.Item(Index).ForeColor)
            vBackColor = VBLibrary.VB6Support.ToOleColor6(lbldsCampoTrailer.Item(Index).BackColor)
            lbldsCampoTrailer.Item(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(QBColor(1))
        End If
        
        ' Any nonzero repetition count counts as True here. Copies are keyed by Index and the
        ' repetition number joined as text, so Index 3 with nrRepeticoes 3 gives keys "31" and
        ' "32", and a count of 1 runs no loop. The copies are unloaded using the old count,
        ' because the dialog may change it before they are rebuilt.
        If TabPosicaoCampo(Index).nrRepeticoes Then
            Dim iRepeticao As Integer 
					
            If PTipoRegistro = 1 Then
                For iRepeticao = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoesHeader.Unload(Index & iRepeticao)
                Next 
            ElseIf PTipoRegistro = 2 Then 
                For iRepeticao = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoesDetalhe.Unload(Index & iRepeticao)
                Next 
            Else
                For iRepeticao = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoesTrailer.Unload(Index & iRepeticao)
                Next 
            End If
        End If
        
        ' For field codes 9999, 8005 and 8006 the dialog always receives a repetition count of 1.
        If glbParametroCampo.nrCampoBoletim = 9999 Or glbParametroCampo.nrCampoBoletim = 8005 Or glbParametroCampo.nrCampoBoletim = 8006 Then
            glbParametroCampo.nrRepeticoes = 1
        End If
        
        ' The code below reads the dialog's results from glbParametroCampo, so it depends on
        ' Show(1) returning only after the dialog has closed. Using disposes the form afterwards.
        Using fmcpBoletim As New frmParametroCampo2
            fmcpBoletim.Show(1)
        End Using
		
		' Puts back the colours saved before the dialog, removing the highlight.
		If PTipoRegistro = 1 Then
            lbldsCampoHeader.Item(Index).ForeColor = VBLibrary.VB6Support.FromOleColor6(vForeColor)
            lbldsCampoHeader.Item(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(vBackColor)
        End If
        
        If PTipoRegistro = 2 Then
            lbldsCampoDetalhe.Item(Index).ForeColor = VBLibrary.VB6Support.FromOleColor6(vForeColor)
            lbldsCampoDetalhe.Item(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(vBackColor)
        End If
        
        If PTipoRegistro = 3 Then
            lbldsCampoTrailer.Item(Index).ForeColor = VBLibrary.VB6Support.FromOleColor6(vForeColor)
            lbldsCampoTrailer.Item(Index).BackColor = VBLibrary.VB6Support.FromOleColor6(vBackColor)
        End If
        
        Dim vLeft As Single
		
        ' On deletion the label is removed through the per-type routine and the method returns at
        ' once. The table entry is not updated, the unloaded copies are not rebuilt and pDescricao
        ' keeps the value passed in.
        If glbParametroCampo.inOperacao = CN_EXCLUI Then
            If PTipoRegistro = 1 Then
                ExcluirLabelHeader((Index))
            End If
            
            If PTipoRegistro = 2 Then
                ExcluirLabelDetalhe((Index))
            End If
            
            If PTipoRegistro = 3 Then
                ExcluirLabelTrailer((Index))
            End If
            Exit Sub
        End If
        
        ' Only these values are written back; the table keeps its own decimals, type and field
        ' code.
        TabPosicaoCampo(Index).nrTamanhoCampo = glbParametroCampo.vlTamanhoCampo
        TabPosicaoCampo(Index).dsCampo = glbParametroCampo.dsCampo
        TabPosicaoCampo(Index).dsMascaraCampo = glbParametroCampo.inMascaraCampo
        TabPosicaoCampo(Index).nrRepeticoes = glbParametroCampo.nrRepeticoes
        TabPosicaoCampo(Index).nrLinha = glbParametroCampo.nrLinha
        TabPosicaoCampo(Index).nrColuna = glbParametroCampo.nrColuna * 120
        TabPosicaoCampo(Index).nrCampoAcumulador = glbParametroCampo.nrCampoAcumulador
        TabPosicaoCampo(Index).vlConteudo = glbParametroCampo.vlConteudo

		' Rebuilds the copies for the new count and lays them side by side to the right of the
		' original, with its top, size and caption. A label at Left 600 with Width 900 and
		' nrRepeticoes 3 gets copies at Left 1500 and 2400.
		If TabPosicaoCampo(Index).nrRepeticoes Then
            Dim iRepeticao As Integer
			
            If PTipoRegistro = 1 Then
                vLeft = lbldsCampoHeader.Item(Index).Left + lbldsCampoHeader.Item(Index).Width
                For iRepeticao = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoesHeader.Load(Index & iRepeticao)
                    lblRepeticoesHeader.Item(Index & iRepeticao).Top = lbldsCampoHeader.Item(Index).Top
                    lblRepeticoesHeader.Item(Index & iRepeticao).Left = vLeft
                    lblRepeticoesHeader.Item(Index & iRepeticao).Height = lbldsCampoHeader.Item(Index).Height
                    lblRepeticoesHeader.Item(Index & iRepeticao).Width = lbldsCampoHeader.Item(Index).Width
                    lblRepeticoesHeader.Item(Index & iRepeticao).Caption = lbldsCampoHeader.Item(Index).Caption
                    lblRepeticoesHeader.Item(Index & iRepeticao).Visible = True
                    
                    vLeft = vLeft + lbldsCampoHeader.Item(Index).Width
                Next
                
            ElseIf PTipoRegistro = 2 Then
					
                vLeft = lbldsCampoDetalhe.Item(Index).Left + lbldsCampoDetalhe.Item(Index).Width
                For iRepeticao = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoesDetalhe.Load(Index & iRepeticao)
                    lblRepeticoesDetalhe.Item(Index & iRepeticao).Top = lbldsCampoDetalhe.Item(Index).Top
                    lblRepeticoesDetalhe.Item(Index & iRepeticao).Left = vLeft
                    lblRepeticoesDetalhe.Item(Index & iRepeticao).Height = lbldsCampoDetalhe.Item(Index).Height
                    lblRepeticoesDetalhe.Item(Index & iRepeticao).Width = lbldsCampoDetalhe.Item(Index).Width
                    lblRepeticoesDetalhe.Item(Index & iRepeticao).Caption = lbldsCampoDetalhe.Item(Index).Caption
                    lblRepeticoesDetalhe.Item(Index & iRepeticao).Visible = True
                    
                    vLeft = vLeft + lbldsCampoDetalhe.Item(Index).Width
                Next
            Else
                vLeft = lbldsCampoTrailer.Item(Index).Left + lbldsCampoTrailer.Item(Index).Width
                For iRepeticao = 1 To TabPosicaoCampo(Index).nrRepeticoes - 1
                    lblRepeticoesTrailer.Load(Index & iRepeticao)
                    lblRepeticoesTrailer.Item(Index & iRepeticao).Top = lbldsCampoTrailer.Item(Index).Top
                    lblRepeticoesTrailer.Item(Index & iRepeticao).Left = vLeft
                    lblRepeticoesTrailer.Item(Index & iRepeticao).Height = lbldsCampoTrailer.Item(Index).Height
                    lblRepeticoesTrailer.Item(Index & iRepeticao).Width = lbldsCampoTrailer.Item(Index).Width
                    lblRepeticoesTrailer.Item(Index & iRepeticao).Caption = lbldsCampoTrailer.Item(Index).Caption
                    lblRepeticoesTrailer.Item(Index & iRepeticao).Visible = True
                    
                    vLeft = vLeft + lbldsCampoTrailer.Item(Index).Width
                Next
            End If
        End If
				
		' Chooses the caller's description text from the field type.
		Select Case TabPosicaoCampo(Index).tpCampo

			Case "N"
				' Numeric fields get a text formatted from size, decimals and mask by
				' funFormataCampo.
				pDescricao = funFormataCampo(TabPosicaoCampo(Index).nrTamanhoCampo, TabPosicaoCampo(Index).nrDecimaisCampo, TabPosicaoCampo(Index).dsMascaraCampo)
			Case "D"
				' At this point the mask in glbParametroCampo equals the dsMascaraCampo just
				' written back to the table.
				pDescricao = glbParametroCampo.inMascaraCampo
			'caso seja campo 'H', usar a própria máscara como conteúdo, ao invés do sistema atribuir 'X'
			Case "H"
				pDescricao = glbParametroCampo.inMascaraCampo
			Case Else
                ' Codes 9999 and 9008 show their own description. Any other field shows as many X
                ' characters as its size, so size 5 gives "XXXXX".
                If TabPosicaoCampo(Index).cdCampo = 9999 Or TabPosicaoCampo(Index).cdCampo = 9008 Then
                    pDescricao = TabPosicaoCampo(Index).dsCampo
                Else
                    pDescricao = VBLibrary.VB6Methods.String6(CInt(TabPosicaoCampo(Index).nrTamanhoCampo), "X")
                End If
		End Select
		
		' Moves the label last, using the column and line just stored in the table, so its
		' position matches the edited values.
		If PTipoRegistro = 1 Then
            MoverLabelHeader((Index), TabPosicaoCampo(Index).nrColuna, TabPosicaoCampo(Index).nrLinha)
        End If
        
        If PTipoRegistro = 2 Then
            MoverLabelDetalhe((Index), TabPosicaoCampo(Index).nrColuna, TabPosicaoCampo(Index).nrLinha)
        End If
        
        If PTipoRegistro = 3 Then
            MoverLabelTrailer((Index), TabPosicaoCampo(Index).nrColuna, TabPosicaoCampo(Index).nrLinha)
        End If

    End Sub
End Class
