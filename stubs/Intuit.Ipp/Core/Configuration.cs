// Stands in for the online accounting service SDK's namespace Intuit.Ipp.Core.Configuration:
// the settings a ServiceContext carries (message format, minor version, base address).
namespace Intuit.Ipp.Core.Configuration
{
    public enum SerializationFormat
    {
        Xml,
        Json
    }

    public class IppConfiguration
    {
        public Message Message { get; set; } = new Message();
        public MinorVersion MinorVersion { get; set; } = new MinorVersion();
        public BaseUrl BaseUrl { get; set; } = new BaseUrl();
    }

    public class Message
    {
        public Request Request { get; set; } = new Request();
        public Response Response { get; set; } = new Response();
    }

    public class Request
    {
        public SerializationFormat SerializationFormat { get; set; } = SerializationFormat.Xml;
    }

    public class Response
    {
        public SerializationFormat SerializationFormat { get; set; } = SerializationFormat.Xml;
    }

    public class MinorVersion
    {
        public string Qbo { get; set; }
    }

    public class BaseUrl
    {
        public string Qbo { get; set; }
    }
}
