' Builds the form's in-memory field catalogue TabBoletim from the CampoBaseDadosDirf table, then
' appends a fixed block of built-in entries after the table rows. The single method reads the
' table through the shared recordset snpCampoBaseDados and checks six required columns of each row
' for null. A row with any null column is reported in a message box, sets
' locParametrosBorderoInvalidos and is left out. A complete row grows TabBoletim by one element
' and fills it. After the loop, thirteen fixed entries numbered from 9001 to 9999 are appended in
' a set order, and the recordset is closed.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUControles
Imports SULibrary.modSutils
Imports SULibrary.modSUSQL
Imports SULibrary.modSUCriptografia
Imports SULibrary.modSUMensagem
Imports SULibrary.Retorno
Imports SULibrary.TipoDado
Imports SULibrary.TipoMensagem

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase

    ''' <summary>
    ''' Nothing in this method clears TabBoletim or resets locParametrosBorderoInvalidos. A second
    ''' call appends the table rows and the fixed entries again after whatever the array already
    ''' holds.
    ''' </summary>
    Private Sub subMoveCamposBordero()

        Dim locLinhaMsgErro As String

        ' Every column is selected, and the loop below reads columns by name. A renamed column in
        ' CampoBaseDadosDirf therefore breaks the copy.
        glbSQL = "SELECT * FROM CampoBaseDadosDirf "
        ' If the recordset cannot be created, the method returns at once. In that case none of the
        ' fixed 9001–9999 entries are appended either, so the catalogue stays exactly as it was.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpCampoBaseDados) Then
            Exit Sub
        End If

        locLinhaMsgErro = ""

        If Not snpCampoBaseDados.EOF Then
            ' The cursor goes to the last record and back to the first before the scan, so the
            ' loop starts from the first row.
            snpCampoBaseDados.MoveLast(0)
            snpCampoBaseDados.MoveFirst()

            While Not snpCampoBaseDados.EOF

                ' The error text is reset for each row, so the missing columns of one row are not
                ' reported again for the next row.
                locLinhaMsgErro = ""

                ' Each null column appends a comma and a label. For example, a row with null
                ' cdCampo and null tpCampo yields ", Código do campo, Tipo de Campo", and the
                ' message then reads "...inválidos em: , Código do campo, Tipo de Campo.". The
                ' nrTamanho and nrDecimais columns are copied below but are not part of this
                ' check.
                If IsNull(snpCampoBaseDados("cdCampo").Value) = True Then
                    locLinhaMsgErro = locLinhaMsgErro & ", Código do campo"
                End If
                If IsNull(snpCampoBaseDados("dsCampo").Value) = True Then
                    locLinhaMsgErro = locLinhaMsgErro & ", Descrição do Campo"
                End If
                If IsNull(snpCampoBaseDados("NmBanco").Value) = True Then
                    locLinhaMsgErro = locLinhaMsgErro & ", Nome do BD"
                End If
                If IsNull(snpCampoBaseDados("nmTabela").Value) = True Then
                    locLinhaMsgErro = locLinhaMsgErro & ", Nome da Tabela"
                End If
                If IsNull(snpCampoBaseDados("nmCampo").Value) = True Then
                    locLinhaMsgErro = locLinhaMsgErro & ", Nome do Campo"
                End If
                If IsNull(snpCampoBaseDados("tpCampo").Value) = True Then
                    locLinhaMsgErro = locLinhaMsgErro & ", Tipo de Campo"
                End If

                ' An invalid row is only reported and is never added to TabBoletim. Once the flag
                ' is set to True, this method never sets it back to False.
                If locLinhaMsgErro <> "" Then
                    locParametrosBorderoInvalidos = True
                    supSMsgBox("Parâmetro do campo " & snpCampoBaseDados("cdCampo").Value & " com valores inválidos em: " & locLinhaMsgErro & ".", TipoMensagem.smsgErro)
                Else
                    ' The array grows by one element each time. UBound6 is then re-read on every
                    ' assignment, so each write targets the new last element. For example, if the
                    ' upper bound is 3, the array is resized to bound 4 and the six fields are
                    ' written to index 4.
                    ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)
                    ' Only six fields are taken from a database row. NmBanco is checked for null
                    ' but not stored, and idConsistencia and dsIdentificacaoCampo are left unset
                    ' for these entries.
                    TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = snpCampoBaseDados("cdCampo").Value
                    TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = snpCampoBaseDados("dsCampo").Value
                    TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = snpCampoBaseDados("nmTabela").Value
                    TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = snpCampoBaseDados("tpCampo").Value
                    TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = snpCampoBaseDados("nrTamanho").Value
                    TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = snpCampoBaseDados("nrDecimais").Value
                End If

                snpCampoBaseDados.MoveNext()
            End While
        End If

        ' From here, the fixed entries are appended whether the table was empty, fully valid or
        ' partly rejected. They always follow the database rows, in the order shown.
        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        ' Entries 9001 and 9002 are the only fixed ones that set idConsistencia and
        ' dsIdentificacaoCampo. They are also the only ones that leave nmTabela unset.
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9001
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Data do Sistema"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "D"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).idConsistencia = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.dtSistema"

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9002
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Hora do Sistema"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "H"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 5
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).idConsistencia = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsIdentificacaoCampo = "CampoBoletim.nrHoraSistema"

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        ' Entries 9003 through 9999 all carry nmTabela "CampoBaseDados". The numbering is not
        ' contiguous: 9009 and 9012 are never created here.
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9003
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Campo Zerado"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9004
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Brancos"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9005
        ' This is the only fixed entry with decimals: 15 positions, of which 2 are decimal places.
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Campo Totalizador"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 15
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 2

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9006
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Número Sequência"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9007
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Total de Lançamentos"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 10
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9008
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Tipo de Registro"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9010
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Ano de Retenção"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 4
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9011
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Nome do Arquivo"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "A"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 12
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9013
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Espécie de Beneficiário"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 1
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9014
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Total de Registros"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = "N"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 8
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ReDim Preserve TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1) + 1)

        ' This entry is appended last, so right after this method it sits at the array's upper
        ' bound. It is the only entry with a blank type and a size of 0.
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nrCampoBoletim = 9999
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).dsLabelTela = "Conteúdo Informado"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).nmTabela = "CampoBaseDados"
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).tpCampo = " "
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlTamanhoCampo = 0
        TabBoletim(VB6ArrayMethods.UBound6(TabBoletim, 1)).vlDecimaisCampo = 0

        ' The close is reached only when the recordset was created. The early exit above returns
        ' before any recordset exists to close.
        snpCampoBaseDados.Close()

    End Sub

End Class
