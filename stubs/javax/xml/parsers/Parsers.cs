// Stand-in for the Java class library: javax.xml.parsers, javax.xml.transform sources and org.xml.sax errors over System.Xml (DOM nodes are System.Xml nodes).
using System;
using System.Xml;

namespace javax.xml.parsers
{
    public partial class ParserConfigurationException : java.lang.Exception
    {
        public ParserConfigurationException(string message) : base(message) { }
    }

    public partial class DocumentBuilderFactory : java.lang.Object
    {
        private bool namespaceAware, externalEntities = true;

        protected DocumentBuilderFactory() { }

        public static DocumentBuilderFactory newInstance() => new DocumentBuilderFactory();

        public virtual void setNamespaceAware(bool awareness) { namespaceAware = awareness; }

        public virtual void setFeature(string name, bool value)
        {
            switch (name)
            {
                case "http://xml.org/sax/features/external-general-entities":
                case "http://xml.org/sax/features/external-parameter-entities":
                case "http://apache.org/xml/features/nonvalidating/load-external-dtd":
                    if (!value) externalEntities = false;
                    break;
                // This feature is accepted and then ignored here, so a document with a DOCTYPE
                // still parses, whereas the JDK parser set to true rejects any DOCTYPE.
                case "http://apache.org/xml/features/disallow-doctype-decl":
                    break;
                default: throw new ParserConfigurationException("Feature '" + name + "' is not recognized.");
            }
        }

        public virtual DocumentBuilder newDocumentBuilder() => new DocumentBuilder(namespaceAware, externalEntities);
    }

    public partial class DocumentBuilder : java.lang.Object
    {
        private readonly bool namespaceAware, externalEntities;

        internal DocumentBuilder(bool namespaceAware, bool externalEntities) { this.namespaceAware = namespaceAware; this.externalEntities = externalEntities; }

        // Parses the stream into a System.Xml document; malformed XML raises SAXException.
        public virtual XmlDocument parse(java.io.InputStream @is)
        {
            var bytes = new java.io.ByteArrayOutputStream();
            byte[] buf = new byte[8192];
            int n;
            while ((n = @is.read(buf, 0, buf.Length)) > 0) bytes.write(buf, 0, n);
            // With XmlResolver null, external DTDs and entities are never fetched here, even when
            // the features stay on, whereas Java's default parser loads them.
            var settings = new XmlReaderSettings { DtdProcessing = externalEntities ? DtdProcessing.Parse : DtdProcessing.Ignore, XmlResolver = null };
            var doc = new XmlDocument { PreserveWhitespace = true, XmlResolver = null };
            try
            {
                using (var ms = new System.IO.MemoryStream(bytes.toByteArray()))
                {
                    if (namespaceAware) using (XmlReader r = XmlReader.Create(ms, settings)) doc.Load(r);
                    else using (var r = new XmlTextReader(ms) { Namespaces = false, DtdProcessing = settings.DtdProcessing, XmlResolver = null }) doc.Load(r);
                }
            }
            catch (XmlException e) { throw new org.xml.sax.SAXParseException(e.Message, e); }
            return doc;
        }
    }
}

namespace javax.xml.transform
{
    public partial interface Source { }
}

namespace javax.xml.transform.dom
{
    public partial class DOMSource : java.lang.Object, javax.xml.transform.Source
    {
        private readonly XmlNode node;
        public DOMSource(XmlNode n) { node = n; }
        public virtual XmlNode getNode() => node;
    }
}

namespace org.xml.sax
{
    public partial class SAXException : java.lang.Exception
    {
        public SAXException(string message) : base(message) { }
        public SAXException(string message, global::System.Exception cause) : base(message, cause) { }
    }

    public partial class SAXParseException : SAXException
    {
        public SAXParseException(string message, global::System.Exception cause) : base(message, cause) { }
    }
}
