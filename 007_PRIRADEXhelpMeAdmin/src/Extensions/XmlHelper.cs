using System.Collections.Generic;
using System.Text;
using System.Xml;

namespace PRIRADEX.helpMe.Admin.Extensions
{
    public static class XmlHelper
    {
        /// <summary>
        /// The child element of the given name, created and appended when absent.
        /// </summary>
        public static XmlElement CheckAndCreateNode(XmlDocument xmlDoc, XmlNode parent, string name)
        {
            return parent.SelectSingleNode(name) as XmlElement ?? (XmlElement)parent.AppendChild(xmlDoc.CreateElement(name));
        }

        /// <summary>
        /// The child element of the given name whose attribute has the given value, created (with that attribute) when absent.
        /// </summary>
        public static XmlElement CheckAndCreateNode(XmlDocument xmlDoc, XmlNode parent, string name, string attributeName, string attributeValue)
        {
            foreach (XmlNode child in parent.ChildNodes)
            {
                if (child is XmlElement element && element.Name == name && element.GetAttribute(attributeName) == attributeValue)
                {
                    return element;
                }
            }
            return CreateNode(xmlDoc, parent, name, attributeName, attributeValue);
        }

        /// <summary>
        /// Appends a new child element that carries one attribute.
        /// </summary>
        public static XmlElement CreateNode(XmlDocument xmlDoc, XmlNode parent, string name, string attributeName, string attributeValue)
        {
            var element = xmlDoc.CreateElement(name);
            element.SetAttribute(attributeName, attributeValue);
            parent.AppendChild(element);
            return element;
        }

        public static void CheckAndSetAttribute(XmlDocument xmlDoc, XmlNode node, string name, string value)
        {
            var attribute = node.Attributes[name] ?? node.Attributes.Append(xmlDoc.CreateAttribute(name));
            attribute.Value = value;
        }

        public static void WriteAttributeChangeToAttributesCollection(XmlDocument xmlDoc, XmlAttributeCollection attributes, string name, string value)
        {
            var attribute = attributes[name] ?? attributes.Append(xmlDoc.CreateAttribute(name));
            attribute.Value = value;
        }

        /// <summary>
        /// Removes every child element of the given name.
        /// </summary>
        public static void CheckAndDeleteXmlNode(XmlNode parent, string name)
        {
            if (parent == null) return;
            foreach (XmlNode node in parent.SelectNodes(name))
            {
                parent.RemoveChild(node);
            }
        }

        /// <summary>
        /// XPath of a node for error lists: elements with their position among equally named siblings (when withIndex),
        /// or with [@attribute='value'] for the element names listed in parentNameIdPairs; attributes as /@name.
        /// </summary>
        public static string FindXPath(this XmlNode node, bool withIndex = true, Dictionary<string, string> parentNameIdPairs = null)
        {
            var builder = new StringBuilder();
            while (node != null && !(node is XmlDocument))
            {
                if (node is XmlAttribute attribute)
                {
                    builder.Insert(0, "/@" + attribute.Name);
                    node = attribute.OwnerElement;
                    continue;
                }

                var step = node.Name;
                if (parentNameIdPairs != null && parentNameIdPairs.TryGetValue(node.Name, out var idAttribute) && node.Attributes?[idAttribute] != null)
                {
                    step += $"[@{idAttribute}='{node.Attributes[idAttribute].Value}']";
                }
                else if (withIndex && node.ParentNode != null && !(node.ParentNode is XmlDocument))
                {
                    var index = 1;
                    for (var sibling = node.PreviousSibling; sibling != null; sibling = sibling.PreviousSibling)
                    {
                        if (sibling.Name == node.Name) index++;
                    }
                    step += $"[{index}]";
                }
                builder.Insert(0, "/" + step);
                node = node.ParentNode;
            }
            return builder.ToString();
        }
    }
}
