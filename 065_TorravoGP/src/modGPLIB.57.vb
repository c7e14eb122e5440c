' Module helpers for three jobs: checking whether a pay code (verba) is already used by an
' operator agreement in a given month, deciding whether a lotação is mandatory for an organograma,
' and building a button bar from button and image records stored per user. Each query is built in
' the shared glbSQL string or inline and opened through supCreateRecordset, and the code treats a
' return of -1 as success. Tela_MontaButtonBar drives the bar. It hides fixed buttons, opens the
' shared snpWork1 recordset, and calls Tela_LerHexImagem for each row. That function reads the
' image at snpWork1's current position, so it must run before MoveNext.
Option Explicit On
Option Strict Off

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports System
Imports System.Linq
Imports VB6 = VBLibrary.VB6Methods

Partial Public Module modGPLIB

    ''' <summary>
    ''' Returns True when any OperadoraConvenioVerba row for the month of parData refers to
    ''' parVerba. It returns False on no match, on a failed query or on any exception.
    ''' </summary>
    Public Function fugVerificaVerbaUtilizadaOperadoraConvenio(parData As Date, parVerba As Short, Optional parcdOperadora As Short = 0) As Boolean
        Dim snpConvenio As DAORecordset

        Try
            fugVerificaVerbaUtilizadaOperadoraConvenio = False

            ' The date is cut to the first day of its month and then reformatted month-first
            ' inside # delimiters. For example, day 15 of month 3 becomes "01/03/yyyy" and then
            ' "03/01/yyyy", so any day of a month matches the same dtMesAno.
            glbSQL = "SELECT TOP 1 * FROM OperadoraConvenioVerba WHERE dtMesAno = #" & Format6("01/" & Format6(parData, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            ' The verba matches if it appears in any of the five verba columns, so one usage is
            ' enough.
            glbSQL = glbSQL & " AND (cdVerbaEmpresa = " & CStr(parVerba)
            glbSQL = glbSQL & " OR cdVerbaBaseFuncionario = " & CStr(parVerba)
            glbSQL = glbSQL & " OR cdVerbaDifBaseFuncionario = " & CStr(parVerba)
            glbSQL = glbSQL & " OR cdVerbaBaseFaixaPart = " & CStr(parVerba)
            glbSQL = glbSQL & " OR cdVerbaInscricaoFuncionario = " & CStr(parVerba)
            glbSQL = glbSQL & ")"

            ' A nonzero operator excludes that operator's own rows, so a match means some other
            ' operator already uses the verba. The default of 0 checks all operators.
            If Val(parcdOperadora) <> 0 Then
                glbSQL = glbSQL & " AND cdOperadora <> " & CStr(Val(parcdOperadora))
            End If

            ' When the query is not opened, the function exits with the False set above and no
            ' recordset to close.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpStandard, glbPlataforma, snpConvenio) <> -1 Then Exit Function
            If Not snpConvenio.EOF Then
                fugVerificaVerbaUtilizadaOperadoraConvenio = True
            End If
            snpConvenio.Close()
        Catch ex As Exception
            fugVerificaVerbaUtilizadaOperadoraConvenio = False
        End Try
    End Function

    ''' <summary>
    ''' Verifica se a lotação deve ser obrigatória
    ''' true == obrigatória
    ''' False == não é Obrigatória
    ''' </summary>
    Public Function funVerificaLotacaoOrganograma(POrganograma As Short, parNivel As Short) As Boolean
        Dim snpOrg As DAORecordset
        Dim CdNivel As Short

        On Error GoTo trata_erro

        ' Starts as True, so a failed first query or an empty Organograma table leaves the lotação
        ' mandatory.
        funVerificaLotacaoOrganograma = True


        glbSQL = "SELECT * FROM Organograma"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpStandard, glbPlataforma, snpOrg) = -1 Then
            If snpOrg.RecordCount > 0 Then
                'Verificar se o organograma é de lotações multiplas
                If Not (snpOrg.RecordCount = 1 And snpOrg("inVincularTodosLocais").Value = False) Then
                    funVerificaLotacaoOrganograma = False
                    'Obter o Nivel com maior hierarquia
                    CdNivel = 0
                    ' Takes the highest cdNivel of the given organograma through TOP 1 and a
                    ' descending order.
                    glbSQL = "SELECT TOP 1 cdNivel FROM Nivel where cdOrganograma = " & CStr(Val(POrganograma))
                    glbSQL = glbSQL & " ORDER BY CDNIVEL DESC "
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpStandard, glbPlataforma, snpOrg) = -1 Then
                        If Not snpOrg.EOF Then
                            CdNivel = snpOrg("cdNivel").Value
                        Else
                            ' An organograma with no Nivel rows falls back to the caller's level
                            ' number.
                            CdNivel = Val(parNivel)
                        End If
                        snpOrg.Close()
                        ' Any lotação at that deepest level makes the result True again. For
                        ' example, organograma 5 with levels 1 to 3 and lotações at level 3 gives
                        ' True, while none at level 3 gives False.
                        glbSQL = "SELECT * FROM LOTACAO where CdOrganograma = " & CStr(Val(POrganograma))
                        glbSQL = glbSQL & " AND NRNIVEL  = " & CdNivel
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpStandard, glbPlataforma, snpOrg) = -1 Then
                            If Not snpOrg.EOF Then
                                snpOrg.Close()
                                funVerificaLotacaoOrganograma = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

' Errors jump here and return whatever value was last set: True before the multi-location check,
' False after it.
trata_erro:
    End Function

    ''' <summary>
    ''' Writes the Imagem blob of snpWork1's current row to a temporary file named after ID_BOTAO
    ''' with a .bmp extension, and returns that path. It returns an empty string at EOF or when the
    ''' blob is empty.
    ''' </summary>
    Private Function Tela_LerHexImagem() As String
        Dim strImagem As String
        Dim iFile As Short
        Dim bytBlock() As Byte
        Dim intFileSize As Integer
        Dim lngBlockCount As Integer
        Dim lngCount As Integer
        Dim intBlockSize As Short
        Dim intRemainder As Short
        Dim intSizeLeft As Short

        strImagem = ""
        Tela_LerHexImagem = ""

        If snpWork1.EOF Then Exit Function
        If snpWork1("Imagem").FieldSize = 0 Then Exit Function

        strImagem = glbDiretorioTemp & snpWork1("ID_BOTAO").Value & ".bmp"

        iFile = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(iFile, strImagem, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

        ' The path is returned even though the file is filled below, and the caller loads the
        ' image from it.
        Tela_LerHexImagem = strImagem

        intBlockSize = 16384 'Tamanho máximo em Bytes da string ado

        intFileSize = snpWork1("Imagem").FieldSize

        ' The loop runs lngBlockCount + 1 times, and the last pass reads only the remainder. For a
        ' 32768-byte image, passes 0 and 1 each read 16384 bytes at offsets 0 and 16384, and pass
        ' 2 exits because the remainder is 0.
        lngBlockCount = intFileSize \ intBlockSize  'Número de iterações --> Filesize/Blocksize
        intRemainder = intFileSize Mod intBlockSize   'Pega o resto  -->  eg. 68255 Mod 16384 = 2719

        intSizeLeft = intBlockSize

        For lngCount = 0 To lngBlockCount

            If lngCount = lngBlockCount Then
                intSizeLeft = intRemainder
                If intSizeLeft = 0 Then Exit For
            End If

            ' The offset is the block index times the block size, so the chunks are written to the
            ' file in order.
            bytBlock = snpWork1("Imagem").GetChunk(lngCount * intBlockSize, intSizeLeft)
            VB6FileMethods.FilePut6(iFile, bytBlock, -1, False, False)
        Next lngCount

        VB6FileMethods.FileClose6(iFile)

    End Function

    ''' <summary>
    ''' Hides six fixed buttons. The ButtonExists check avoids looking up a button that the bar does
    ''' not have.
    ''' </summary>
    Private Sub Tela_DesabilitaBts(sbbButtonBar As SUButtonBar)
        If sbbButtonBar.ButtonExists("Calendário") Then
            sbbButtonBar.Buttons("Calendário").Visible = False
        End If

        If sbbButtonBar.ButtonExists("Calculadora") Then
            sbbButtonBar.Buttons("Calculadora").Visible = False
        End If

        If sbbButtonBar.ButtonExists("Visualização de Relatórios") Then
            sbbButtonBar.Buttons("Visualização de Relatórios").Visible = False
        End If

        If sbbButtonBar.ButtonExists("Salva") Then
            sbbButtonBar.Buttons("Salva").Visible = False
        End If

        If sbbButtonBar.ButtonExists("Sobre o GP") Then
            sbbButtonBar.Buttons("Sobre o GP").Visible = False
        End If

        If sbbButtonBar.ButtonExists("Troca de Usuário") Then
            sbbButtonBar.Buttons("Troca de Usuário").Visible = False
        End If

    End Sub

    Public Sub Tela_MontaButtonBar(sbbButtonBar As SUButtonBar)
        Dim strSelect As String

        ' Shared column list for the user query and the default query.
        strSelect = "SELECT b.NM_MENU, b.NM_BOTAO, b.DS_TOOLTIP, b.NM_FORMULARIO, b.NM_MODULO, b.NM_EXE, "

        'Carrega as configurações provenientes do banco SEGURANCA
        Tela_DesabilitaBts(sbbButtonBar)

        ' Loads the buttons configured for the current user, joining each button to its image.
        If supCreateRecordset(strSelect & " i.id, i.NM_IMAGEM, i.IMAGEM, b.ID as ID_BOTAO " & _
                                            " FROM BOTAO_IMAGEM bi " & _
                                            " JOIN BOTAO b on (b.ID = bi.ID_BOTAO) " & _
                                            " JOIN IMAGEM i on (i.ID = bi.ID_IMAGEM) " & _
                                            " WHERE bi.ID_USUARIO = " & Str6(glbCdUsuario), _
                                               0, _
                                               glbDatabase, _
                                               glbDataBaseODBC, _
                                               TipoRecordset.snpStandard, _
                                               glbPlataforma, _
                                               snpWork1) <> -1 Then
            ' A failed query leaves the bar with only the fixed buttons hidden.
            Exit Sub
        End If

        ' A user with no rows of their own gets the rows stored for user 0.
        If snpWork1.EOF Then
            snpWork1.Close()
            If supCreateRecordset(strSelect & " i.id, i.NM_IMAGEM, i.IMAGEM, b.ID as ID_BOTAO " & _
                                              " FROM BOTAO_IMAGEM bi " & _
                                              " JOIN BOTAO b on (b.ID = bi.ID_BOTAO) " & _
                                              " JOIN IMAGEM i on (i.ID = bi.ID_IMAGEM) " & _
                                              " WHERE bi.ID_USUARIO = 0", _
                                               0, _
                                               glbDatabase, _
                                               glbDataBaseODBC, _
                                               TipoRecordset.snpStandard, _
                                               glbPlataforma, _
                                               snpWork1) <> -1 Then
                Exit Sub
            End If

            ' When neither query has rows, the sub exits before the Valida button, supOKSenha and
            ' Tela_HabilitaMenuBarraBotoes.
            If snpWork1.EOF Then
                snpWork1.Close()
                Exit Sub
            End If
        End If

        Do While Not snpWork1.EOF
            ' The "Retornar ao Módulo Principal" button is skipped when the running executable is
            ' GP.
            If Not (UCase(VB6.App6.EXEName) = "GP" And snpWork1("NM_BOTAO").Value = "Retornar ao Módulo Principal") Then
                Dim imgImagem As Bitmap
                ' Tela_LerHexImagem reads the current row, so this must run before MoveNext.
                ' Magenta pixels become transparent.
                imgImagem = New Bitmap(VB6.LoadPicture6(Tela_LerHexImagem(), Nothing, Nothing, Nothing, Nothing))
                imgImagem.MakeTransparent(Color.Magenta)

                ' Each button is keyed by its tooltip text and grouped under the menu name from
                ' NM_MENU.
                Call sbbButtonBar.Buttons.Add(CStr(snpWork1("DS_TOOLTIP").Value), "", False, True, True, imgImagem, CStr(snpWork1("NM_MENU").Value), False)

                ' The new button is looked up again by its tooltip. A separator follows only the
                ' five named buttons, and all others get none.
                Select Case sbbButtonBar.Buttons.Item(snpWork1("DS_TOOLTIP").Value).Name
                    Case "Retornar ao Módulo Principal"
                        sbbButtonBar.Buttons.Item(snpWork1("DS_TOOLTIP").Value).SeparatorAfter = True
                    Case "Cadastrar Dependente"
                        sbbButtonBar.Buttons.Item(snpWork1("DS_TOOLTIP").Value).SeparatorAfter = True
                    Case "Registrar Dependente"
                        sbbButtonBar.Buttons.Item(snpWork1("DS_TOOLTIP").Value).SeparatorAfter = True
                    Case "Definir Verba"
                        sbbButtonBar.Buttons.Item(snpWork1("DS_TOOLTIP").Value).SeparatorAfter = True
                    Case "Lançar Rescisão"
                        sbbButtonBar.Buttons.Item(snpWork1("DS_TOOLTIP").Value).SeparatorAfter = True
                    Case Else
                        sbbButtonBar.Buttons.Item(snpWork1("DS_TOOLTIP").Value).SeparatorAfter = False
                End Select

            End If


            snpWork1.MoveNext()
        Loop

        snpWork1.Close()

        ' The Valida button is added after the loop, so it comes after every button loaded from
        ' the database.
        Call sbbButtonBar.Buttons.Add("Valida", "Valida", False, False, False, Nothing, "Valida", False)

        Call supOKSenha()

        ' Runs last, after supOKSenha, so it works on the complete set of buttons.
        Call Tela_HabilitaMenuBarraBotoes(sbbButtonBar)

    End Sub


End Module
