// Stand-in for the Java class library: the javax.xml.bind annotations as .NET attributes.
using System;

namespace javax.xml.bind.annotation
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed partial class XmlRootElementAttribute : Attribute
    {
        public XmlRootElementAttribute() { }
        public string name { get; set; } = "##default";
        public string @namespace { get; set; } = "##default";
    }
}
