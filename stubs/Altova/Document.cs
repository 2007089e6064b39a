// Stand-in for the Altova.Xml runtime (not the vendor's code), written from its callers: a
// generated document class (TorvaBexDoc) declares its namespaces, and a program loads a file into
// a node or saves a node as a file's root element.
using System.Xml;

namespace Altova.Xml
{
	public abstract class Document
	{
		string rootNamespaceURI = "";
		string rootElementName = "";

		/// <summary>
		/// Names the root element that Save writes; unset, the node keeps the element name it has.
		/// </summary>
		public void SetRootElementName(string namespaceURI, string name)
		{
			rootNamespaceURI = namespaceURI ?? "";
			rootElementName = name;
		}

		/// <summary>
		/// Returns the file's root element, to be wrapped by the generated root class.
		/// </summary>
		public XmlNode Load(string fileName)
		{
			XmlDocument doc = new XmlDocument();
			doc.Load(fileName);
			return doc.DocumentElement;
		}

		/// <summary>
		/// Writes node as the root element of a new document; node then wraps that root.
		/// </summary>
		public void Save(string fileName, Node node)
		{
			XmlDocument doc = new XmlDocument();
			doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", null));
			string name = rootElementName.Length > 0 ? rootElementName : node.domNode.LocalName;
			XmlElement root = doc.CreateElement(name, rootElementName.Length > 0 ? rootNamespaceURI : node.domNode.NamespaceURI);
			foreach (XmlAttribute attribute in node.domNode.Attributes)
				root.Attributes.Append((XmlAttribute)doc.ImportNode(attribute, true));
			foreach (XmlNode child in node.domNode.ChildNodes)
				root.AppendChild(doc.ImportNode(child, true));
			doc.AppendChild(root);
			node.domNode = root;
			DeclareNamespaces(node);
			node.AdjustPrefix();
			doc.Save(fileName);
		}

		protected abstract void DeclareNamespaces(Node node);
	}
}
