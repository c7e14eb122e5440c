Imports GARMETIX.GP.Utils

Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Value 1 separates dismissed employees. Any other value keeps them in the general group.
    ''' </summary>
    Public WithEvents chkSepararDemitidos As SUControls.ISUCheckBox

    ''' <summary>
    ''' Value 1 separates employees on leave. Any other value keeps them in the general group.
    ''' </summary>
    Public WithEvents chkSepararAfastados As SUControls.ISUCheckBox

    ''' <summary>
    ''' The general group tests this for 1 or 0 explicitly. The council group fills only on 1.
    ''' </summary>
    Public WithEvents chkConsiderarConselhoTutelar As SUControls.ISUCheckBox

    ''' <summary>
    ''' Its FormattedText is passed as the reference date whenever cboSqCalculo is loaded.
    ''' </summary>
    Public WithEvents mskdtRef As SUControls.ISUMask

    Public WithEvents cboTipoProcesso As SUControls.ISUComboBox

    Public WithEvents cboClassificacaoVerbas As SUControls.ISUComboBox

    Public WithEvents cboSqCalculo As SUControls.ISUComboBox

    ''' <summary>
    ''' Totals for the general group. Slots are found through locArrayApontador(cdVerba).Apontador,
    ''' the same way as in the three arrays below.
    ''' </summary>
    Dim locVerbasQuebra() As typverbas
    ''' <summary>
    ''' Dismissed group: rows whose locdtRescisao is a date while chkSepararDemitidos is checked.
    ''' </summary>
    Dim locVerbasQuebraD() As typverbas
    ''' <summary>
    ''' Leave group: rows with loccdMotivoAfastamento of zero or more while chkSepararAfastados is
    ''' checked.
    ''' </summary>
    Dim locVerbasQuebraA() As typverbas
    ''' <summary>
    ''' Council group: rows with IndConselheiroCI = 1 and tpCalculo 6, filled only while
    ''' chkConsiderarConselhoTutelar is checked.
    ''' </summary>
    Dim LocVerbasQuebraCT() As typverbas

    ''' <summary>
    ''' A value of 6 lets council members stay in the general group. It also selects which list
    ''' cboSqCalculo loads.
    ''' </summary>
    Dim locTpCalculo As Short '//Trial7
    ''' <summary>
    ''' A negative value keeps the employee out of the leave group. Zero counts as on leave.
    ''' </summary>
    Dim loccdMotivoAfastamento As Short
    ''' <summary>
    ''' Excludes the employee from the general group when council separation is on, unless
    ''' locTpCalculo is 6 or the row's tpCalculo is 9.
    ''' </summary>
    Dim locIndConselheiroTutelar As Boolean
    ''' <summary>
    ''' The current row that Totaliza_Valores_1Novo reads. It must hold cdVerba, DsAbreviada,
    ''' TpCategoria, tpCalculo, inRetificacao, vlComplemento, IndConselheiroCI and the column named
    ''' by LocTipoValor.
    ''' </summary>
    Dim snpFicha As DAORecordset
    'UPGRADE_WARNING: Arrays locais só podem ser redim. com N datatype. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3FF98BC2-69A9-4147-8E47-BDFF38E4444E"'
    Dim locArrayApontador() As VerbaApontador '//RLINC007098
    ''' <summary>
    ''' Nonzero restricts complements to the codes that funAcumularComplemento accepts.
    ''' </summary>
    Dim locIndComplemento As Short '//RLINC008730

    ''' <summary>
    ''' Adds the current snpFicha row into the group arrays. It reads the row but never moves the
    ''' recordset. A row goes to locVerbasQuebra only when it is kept out of the dismissed group
    ''' (chkSepararDemitidos off, or locdtRescisao not a date) and out of the leave group
    ''' (chkSepararAfastados off, or loccdMotivoAfastamento negative). Even then it is added only if
    ''' council separation is 0, the employee is not a council member, locTpCalculo is 6, or the
    ''' row's tpCalculo is 9. The leave, dismissed and council blocks are tested independently of
    ''' each other. So with both separations on, an employee with a rescission date and a leave code
    ''' of zero or more is added to both locVerbasQuebraA and locVerbasQuebraD. Every array is
    ''' indexed by locArrayApontador(cdVerba).Apontador, so each cdVerba must be within
    ''' locArrayApontador and each slot within all four arrays.
    ''' </summary>
    Private Sub Totaliza_Valores_1Novo()
        'Variável para identificar o último parâmetro de funFormataValor()    'RL004227
        Dim lTipoTamVlVerba As Short    'RL004227
        ' Every amount below is passed through funFormataValor with this 2 as its last argument,
        ' then summed by inRetificacao. "B" goes to vlVerba, "D" to vlRetificacao(1), and any
        ' other value to vlRetificacao(2). Example: three rows for one code with formatted values
        ' B 100.00, B 50.00 and D -20.00 leave vlVerba at 150.00 and vlRetificacao(1) at -20.00.
        lTipoTamVlVerba = 2             'RL004227
        'UPGRADE_WARNING: Erros de arredondamento de vírgula flutuante possíveis devido à conversão de tipo do operador. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="320167B0-550A-4F63-8F8A-396A6A3BBB5C"'
        If ((CBool(chkSepararDemitidos.Value = 1) And Not IsDate6(locdtRescisao)) Or CBool(chkSepararDemitidos.Value <> 1)) AndAlso ((CBool(chkSepararAfastados.Value = 1) And Val(loccdMotivoAfastamento) < 0) Or CBool(chkSepararAfastados.Value <> 1)) Then
            '0- Totaliza Valor do Considerar Conselho Tutelar.
            If ((chkConsiderarConselhoTutelar.Value = 1 And Not locIndConselheiroTutelar) Or chkConsiderarConselhoTutelar.Value = 0 Or locTpCalculo = 6) Or (snpFicha("tpCalculo").Value = 9) Then

                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).cdverba = snpFicha("cdVerba").Value
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).dsVerba = Left(snpFicha("DsAbreviada").Value, 22)
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).tpVerba = snpFicha("TpCategoria").Value
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).tpCalculo = snpFicha("tpCalculo").Value
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If snpFicha("inRetificacao").Value = "B" Then
                    'RL004227
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlVerba = locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlVerba + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ElseIf snpFicha("inRetificacao").Value = "D" Then
                    'RL004227
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(1) = locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(1) + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
                Else
                    'RL004227
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(2) = locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(2) + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
                End If '//RLINC007098
                ' With locIndComplemento set, only codes for which funAcumularComplemento returns
                ' nonzero get a complement. Other codes have vlComplementoNr forced to 0 on every
                ' row. With it clear, every code can get one. In both cases a vlComplemento that
                ' is not numeric after Trim, such as a blank, is skipped and leaves the slot's
                ' complement as it was.
                If locIndComplemento <> 0 Then
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If funAcumularComplemento(snpFicha("cdVerba").Value) <> 0 Then
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            subAtualizaValorComplementocomRetificacao(snpFicha("inRetificacao").Value, Trim(snpFicha("vlComplemento").Value), locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador, 0, locVerbasQuebra)
                        End If
                    Else
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        locVerbasQuebra(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlComplementoNr = 0
                    End If
                Else
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        subAtualizaValorComplementocomRetificacao(snpFicha("inRetificacao").Value, Trim(snpFicha("vlComplemento").Value), locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador, 0, locVerbasQuebra)
                    End If
                End If
            End If
        End If

        '0- Totaliza Valores de Afastados (044)
        If chkSepararAfastados.Value = 1 And Val(loccdMotivoAfastamento) >= 0 Then
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

            locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).cdverba = snpFicha("cdVerba").Value
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).dsVerba = Left(snpFicha("DsAbreviada").Value, 22)
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).tpVerba = snpFicha("TpCategoria").Value
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).tpCalculo = snpFicha("tpCalculo").Value
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If snpFicha("inRetificacao").Value = "B" Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlVerba = locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlVerba + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ElseIf snpFicha("inRetificacao").Value = "D" Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(1) = locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(1) + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
            Else
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(2) = locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(2) + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
            End If '//RLINC007098
            ' Same complement rule as the general group, applied to locVerbasQuebraA.
            If locIndComplemento <> 0 Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If funAcumularComplemento(snpFicha("cdVerba").Value) <> 0 Then
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        subAtualizaValorComplementocomRetificacao(snpFicha("inRetificacao").Value, Trim(snpFicha("vlComplemento").Value), locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador, 0, locVerbasQuebraA)
                    End If
                Else
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    locVerbasQuebraA(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlComplementoNr = 0
                End If
            Else
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    subAtualizaValorComplementocomRetificacao(snpFicha("inRetificacao").Value, Trim(snpFicha("vlComplemento").Value), locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador, 0, locVerbasQuebraA)
                End If
            End If
        End If

        '0- Totaliza Valores de Demitidos (044)
        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If chkSepararDemitidos.Value = 1 And IsDate6(locdtRescisao) Then
            'RL004227
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).cdverba = snpFicha("cdVerba").Value
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).dsVerba = Left(snpFicha("DsAbreviada").Value, 22)
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).tpVerba = snpFicha("TpCategoria").Value
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If snpFicha("inRetificacao").Value = "B" Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlVerba = locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlVerba + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ElseIf snpFicha("inRetificacao").Value = "D" Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(1) = locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(1) + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
            Else
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(2) = locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(2) + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
            End If
            ' Same complement rule as the general group, applied to locVerbasQuebraD.
            If locIndComplemento <> 0 Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If funAcumularComplemento(snpFicha("cdVerba").Value) <> 0 Then
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        subAtualizaValorComplementocomRetificacao(snpFicha("inRetificacao").Value, Trim(snpFicha("vlComplemento").Value), locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador, 0, locVerbasQuebraD)
                    End If
                Else
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    locVerbasQuebraD(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlComplementoNr = 0
                End If
            Else
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    subAtualizaValorComplementocomRetificacao(snpFicha("inRetificacao").Value, Trim(snpFicha("vlComplemento").Value), locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador, 0, locVerbasQuebraD)
                End If
            End If
        End If

        '0- Totaliza Valor do Considerar Conselho Tutelar.
        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If ((chkConsiderarConselhoTutelar.Value = 1) And snpFicha("IndConselheiroCI").Value = 1 And snpFicha("tpCalculo").Value = 6) Then
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).cdverba = snpFicha("cdVerba").Value
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).dsVerba = Left(snpFicha("DsAbreviada").Value, 22)
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).tpVerba = snpFicha("TpCategoria").Value
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).tpCalculo = snpFicha("tpCalculo").Value

            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If snpFicha("inRetificacao").Value = "B" Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlVerba = LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlVerba + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ElseIf snpFicha("inRetificacao").Value = "D" Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(1) = LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(1) + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
            Else
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(2) = LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlRetificacao(2) + funFormataValor(snpFicha(Trim(LocTipoValor)).Value, lTipoTamVlVerba)
            End If '//RLINC007098
            ' Same complement rule as the general group, applied to LocVerbasQuebraCT.
            If locIndComplemento <> 0 Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If funAcumularComplemento(snpFicha("cdVerba").Value) <> 0 Then
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        subAtualizaValorComplementocomRetificacao(snpFicha("inRetificacao").Value, Trim(snpFicha("vlComplemento").Value), locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador, 0, LocVerbasQuebraCT)
                    End If
                Else
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    LocVerbasQuebraCT(locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador).vlComplementoNr = 0
                End If
            Else
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpFicha().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    subAtualizaValorComplementocomRetificacao(snpFicha("inRetificacao").Value, Trim(snpFicha("vlComplemento").Value), locArrayApontador(CInt(snpFicha("cdVerba").Value)).Apontador, 0, LocVerbasQuebraCT)
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Fills cdLocal and dsLocal for every row of parTabela from the functional indicator of
    ''' organogram ParOrganograma, as of parData. Neither update has a WHERE on parTabela itself, so
    ''' every row is rewritten. A row with no matching history gets cdLocal NULL, and therefore
    ''' dsLocal NULL as well. Every early exit leaves the table as it was and reports nothing back
    ''' to the caller.
    ''' </summary>
    Private Sub zzzIndicadorFuncional(ByVal ParOrganograma As Short, ByVal parData As String, ByVal parTabela As String)
        '+RLINC007098
        Dim snpIndFuncional As DAORecordset

        ' Organogram codes below 1000 get no workplace label, and no query is made.
        If ParOrganograma < 1000 Then
            Exit Sub
        End If

        ' If supConsultaSQL returns False, the table is left as it is.
        If supConsultaSQL("Select cdIndicadorFuncional from Organograma Where cdOrganograma = " & ParOrganograma, 0, glbDatabaseEmpresaODBC, snpIndFuncional) Then
            ' No organogram row means there is no indicator to look up.
            If snpIndFuncional.EOF Then
                snpIndFuncional.Close()
                Exit Sub
            End If

            ' NULL is tested on its own before the Val check below. Both NULL and 0 end the
            ' routine with the table unchanged.
            If IsNull(snpIndFuncional("cdIndicadorFuncional").Value) Then
                snpIndFuncional.Close()
                Exit Sub
            End If

            '//Incluído Você pode ver a diferença face 0 pra NULL no ODBC.
            If Val(snpIndFuncional("cdIndicadorFuncional").Value) = 0 Then
                snpIndFuncional.Close()
                Exit Sub
            End If

            ' Both updates share one transaction. The second reads the cdLocal written by the
            ' first, so they must run in this order, and a failure of either undoes both. The
            ' first takes the TOP 1 nrSequencia of HISTORICOINDICADORFUNCIONAL for the row's
            ' cdMatricula and sqContrato with dtInicio on or before parData, in dtInicio order.
            ' parData is rewritten as mm/dd/yyyy between # marks so the literal does not depend on
            ' the machine's date order.
            supBeginTrans()

            '/**Update localDa Verba com o nrSequencia.
            If Not supExecutaSQL("Update " & parTabela & " set cdLocal = (" & " Select top 1 nrSequencia " & " from HISTORICOINDICADORFUNCIONAL I, " & parTabela & " TMP" & " Where I.cdIndicador = " & snpIndFuncional("cdIndicadorFuncional").Value & " And I.cdMatricula = TMP.cdMatricula" & " And I.sqcontrato = TMP.sqContrato" & " And I.dtInicio <= #" & Format6(parData, "mm/dd/yyyy", 0, 0) & "#" & " And " & parTabela & ".cdMatricula = TMP.cdMatricula" & " And " & parTabela & ".sqcontrato = TMP.sqContrato" & " order by I.dtInicio)", False, glbDatabaseEmpresaODBC) Then
                ' Nothing from this update survives the failure. The recordset is still closed
                ' before leaving.
                supRollback()
                snpIndFuncional.Close()
                Exit Sub
            End If

            '/**Update DsLocal com o dsSequencia correspondente ao nrSequencia.
            If Not supExecutaSQL("Update " & parTabela & " Set dsLocal = (" & " Select SUBSTRING(dsSequencia, 1, 30) from INDICADORFUNCIONALSEQUENCIA" & " Where cdIndicador = " & snpIndFuncional("cdIndicadorFuncional").Value & " And nrSequencia = " & parTabela & ".cdLocal" & " )", False, glbDatabaseEmpresaODBC) Then
                ' The dsLocal update above matches nrSequencia to the cdLocal just stored and
                ' keeps at most 30 characters of dsSequencia. Rolling back here also discards the
                ' cdLocal values from the first update.
                supRollback()
                snpIndFuncional.Close()
                Exit Sub
            End If

            ' Both cdLocal and dsLocal become visible together only here.
            supCommitTrans()

            snpIndFuncional.Close()
        End If
    End Sub


    ''' <summary>
    ''' Entering with no selection or with blank text selects the first entry, so the field starts
    ''' from a value.
    ''' </summary>
    Public Sub cboClassificacaoVerbas_Enter()
        Try
            If cboClassificacaoVerbas.ListIndex = -1 Or cboClassificacaoVerbas.Text = "" Then
                cboClassificacaoVerbas.ListIndex = 0
            End If
        Catch ex As Exception
            ' Errors on Enter are shown in a message box. The Leave handlers pass them to
            ' supTrataErro instead.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cboClassificacaoVerbas_Leave()
        Try
            ' A failed validation skips SetarVariaveis, so the variables keep the values from the
            ' last valid selection.
            If Not supValidaCampo(cboClassificacaoVerbas) Then Exit Sub

            Call SetarVariaveis(cboClassificacaoVerbas)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The list is reloaded on every entry from locTpCalculo and the reference date as typed, so
    ''' any change to either since the last visit is picked up.
    ''' </summary>
    Public Sub cboSqCalculo_Enter()
        Try
            If supAmbienteDesktop() Then
                MyBase.Form.Refresh()
            End If
            DoEvents6()
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.FormattedText)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Only blank text is tested here. cboClassificacaoVerbas_Enter also checks for ListIndex -1.
    ''' </summary>
    Public Sub cboTipoProcesso_Enter()
        Try
            If cboTipoProcesso.Text = "" Then
                cboTipoProcesso.ListIndex = 0
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as cboClassificacaoVerbas_Leave: invalid input leaves SetarVariaveis uncalled.
    ''' </summary>
    Public Sub cboTipoProcesso_Leave()
        Try
            If Not supValidaCampo(cboTipoProcesso) Then
                Exit Sub
            End If

            Call SetarVariaveis(cboTipoProcesso)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
