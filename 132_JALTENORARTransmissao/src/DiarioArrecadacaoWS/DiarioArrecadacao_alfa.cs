namespace JALTENOR.AR.Transmissao.DiarioArrecadacaoWS {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://diarioarrecadacao.ws.tce.sc.gov.br/", ConfigurationName="DiarioArrecadacaoWS.DiarioArrecadacao_alfa")]
    public interface DiarioArrecadacao_alfa {
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.codigoMensagem))]
        [EnvelopeNamespaceAttribute(EnvelopeNamespaces=new string[] {
                "cad:http://diarioarrecadacao.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviarResponse1 enviar(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviarResponse1> enviarAsync(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.codigoMensagem))]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listarResponse1 listar(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listarResponse1> listarAsync(JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.listar1 request);
    }
}
