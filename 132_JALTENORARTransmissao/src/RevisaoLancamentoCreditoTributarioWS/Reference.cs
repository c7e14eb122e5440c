namespace JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS {
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="listar", WrapperNamespace="http://revisaolancamentocreditotributario.ws.tce.sc.gov.br/", IsWrapped=true)]
    public class listar1 {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://revisaolancamentocreditotributario.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true)]
        public System.Nullable<int> codigoUg;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://revisaolancamentocreditotributario.ws.tce.sc.gov.br/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://revisaolancamentocreditotributario.ws.tce.sc.gov.br/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int competencia;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://revisaolancamentocreditotributario.ws.tce.sc.gov.br/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int PAGINA;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://revisaolancamentocreditotributario.ws.tce.sc.gov.br/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute("filtros", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public item[] filtros;
        
        public listar1() {
        }
        
        public listar1(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, item[] filtros) {
            this.codigoUg = codigoUg;
            this.chaveToken = chaveToken;
            this.competencia = competencia;
            this.PAGINA = PAGINA;
            this.filtros = filtros;
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
        [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class RevisaoLancamentoCreditoTributario_alfaClient : System.ServiceModel.ClientBase<RevisaoLancamentoCreditoTributario_alfa>, RevisaoLancamentoCreditoTributario_alfa {
        
        public RevisaoLancamentoCreditoTributario_alfaClient() {
        }
        
        public RevisaoLancamentoCreditoTributario_alfaClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public RevisaoLancamentoCreditoTributario_alfaClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public RevisaoLancamentoCreditoTributario_alfaClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public RevisaoLancamentoCreditoTributario_alfaClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        enviarResponse1 RevisaoLancamentoCreditoTributario_alfa.enviar(enviar1 request) {
            return base.Channel.enviar(request);
        }
        
        public responseTCEWS enviar(string chaveToken, int competencia, revisaoLancamentoCreditoTributario[] revisaoLancamentoCreditoTributario) {
            enviar1 inValue = new enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.revisaoLancamentoCreditoTributario = revisaoLancamentoCreditoTributario;
            enviarResponse1 retVal = ((RevisaoLancamentoCreditoTributario_alfa)(this)).enviar(inValue);
            return retVal.@return;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<enviarResponse1> RevisaoLancamentoCreditoTributario_alfa.enviarAsync(enviar1 request) {
            return base.Channel.enviarAsync(request);
        }
        
        public System.Threading.Tasks.Task<enviarResponse1> enviarAsync(string chaveToken, int competencia, revisaoLancamentoCreditoTributario[] revisaoLancamentoCreditoTributario) {
            enviar1 inValue = new enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.revisaoLancamentoCreditoTributario = revisaoLancamentoCreditoTributario;
            return ((RevisaoLancamentoCreditoTributario_alfa)(this)).enviarAsync(inValue);
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        listarResponse1 RevisaoLancamentoCreditoTributario_alfa.listar(listar1 request) {
            return base.Channel.listar(request);
        }
        
        public responseTCEWS listar(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, item[] filtros) {
            listar1 inValue = new listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            listarResponse1 retVal = ((RevisaoLancamentoCreditoTributario_alfa)(this)).listar(inValue);
            return retVal.@return;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<listarResponse1> RevisaoLancamentoCreditoTributario_alfa.listarAsync(listar1 request) {
            return base.Channel.listarAsync(request);
        }
        
        public System.Threading.Tasks.Task<listarResponse1> listarAsync(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, item[] filtros) {
            listar1 inValue = new listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            return ((RevisaoLancamentoCreditoTributario_alfa)(this)).listarAsync(inValue);
        }
    }
}
