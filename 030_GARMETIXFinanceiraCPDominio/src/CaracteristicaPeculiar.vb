''' <summary>
''' Lists peculiar-characteristic codes whose numeric value equals the three-digit code that opens
''' each Description, so 501 is shown as "501 - 70% FUNDEB" and the stored number and the label
''' agree.
''' </summary>
Public Enum CaracteristicaPeculiar

    ''' <summary>
    ''' Zero is labelled 000, not applicable.
    ''' </summary>
    <System.ComponentModel.Description("000 - Não se Aplica")>
    NaoSeAplica = 0

    <System.ComponentModel.Description("501 - 70% FUNDEB")>
    PercentualFundeb = 501

    <System.ComponentModel.Description("502 - Art. 21 Lei FUNDEB")>
    LeiFundeb = 502

    ''' <summary>
    ''' The 900 series covers solid-waste collection, transport, disposal and urban cleaning, while
    ''' 501 and 502 concern FUNDEB.
    ''' </summary>
    <System.ComponentModel.Description("901 - Coleta Resíduos Sólidos Urbanos")>
    ColetaResiduosSolidosUrbanos = 901

    <System.ComponentModel.Description("902 - Transporte Resíduos Sólidos")>
    TransporteResiduosSolidos = 902

    <System.ComponentModel.Description("903 - Disposição Final Resíduos Sólidos Urbanos")>
    DisposicaoFinalResiduosSolidosUrbanos = 903

    <System.ComponentModel.Description("904 - Coleta, Transporte e Tratamento Resíduos Serviços Saúde")>
    ColetaTransporteTratamentoResiduosServicoSaude = 904

    <System.ComponentModel.Description("905 - Limpeza Vias Urbanas")>
    LimpezaViasUrbanas = 905

    <System.ComponentModel.Description("906 - Coleta Seletiva Resíduos Sólidos Urbanos")>
    ColetaSeletivaResiduosSolidosUrbano = 906

End Enum
