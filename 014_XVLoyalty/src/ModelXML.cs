/*
 * These are XmlSerializer shapes for the XML replies of the OTP endpoints, which the Register
 * dialog reads. Each ElementName fixes the tag the reply must use, and ErrorResXML in Service
 * builds the same response/status layout.
 */
using System.Xml.Serialization;

namespace XVLoyalty
{
    class ModelXML
    {
        public ModelXML()
        {

        }
    }

    [XmlRoot(ElementName = "customer")]
    public class CustomerXML
    {

        [XmlElement(ElementName = "mobileNumber")]
        public string MobileNumber { get; set; }
    }
    [XmlRoot(ElementName = "status")]
    public class StatusXML
    {

        [XmlElement(ElementName = "code")]
        public string Code { get; set; }

        [XmlElement(ElementName = "message")]
        public string Message { get; set; }

        /// <summary>
        /// The dialogs decide on Code alone, so this text is never parsed.
        /// </summary>
        [XmlElement(ElementName = "success")]
        public string Success { get; set; }
    }
    [XmlRoot(ElementName = "response")]
    public class ResponseXML
    {

        [XmlElement(ElementName = "customer")]
        public CustomerXML Customer { get; set; }

        [XmlElement(ElementName = "status")]
        public StatusXML Status { get; set; }
    }

}
