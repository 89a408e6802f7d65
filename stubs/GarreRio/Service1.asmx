<%@ WebService Language="C#" Class="GarreRio.Service1" %>
// Stand-in for the GarreRio Single Entry web service (http://<host>/tryientry/Service1.asmx) that
// 003_TrainingGarreRioEntry's GarreRioSingleEntry client calls: SOAP document/literal, wrapped, in
// the namespace http://GarreRioSingleEntry/, one operation ProcessXML(xm). It answers with a summary
// of the entry it receives: the entry's element name and each field with its value.
using System.Collections.Generic;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml;

namespace GarreRio
{
    [WebService(Namespace = "http://GarreRioSingleEntry/")]
    public class Service1 : WebService
    {
        [WebMethod]
        [SoapDocumentMethod("http://GarreRioSingleEntry/ProcessXML", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public string ProcessXML(XmlNode xm)
        {
            // The serializer hands over the element inside <xm> (the sent document's root), or null.
            if (xm == null) return "Entry rejected: no XML received";
            var fields = new List<string>();
            foreach (XmlNode field in xm.SelectNodes(".//*[not(*)] | .//@*"))
                fields.Add((field.NodeType == XmlNodeType.Attribute ? "@" : "") + field.LocalName + "=" + field.InnerText.Trim());
            return "Entry " + xm.LocalName + " received with " + fields.Count + " fields: " + string.Join("; ", fields.ToArray());
        }
    }
}
