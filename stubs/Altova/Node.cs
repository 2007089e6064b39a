// Stand-in for the Altova.Xml runtime (not the vendor's code), written from the calls in 007
// TorvaBex: a generated class wraps one System.Xml node and reads or writes its attributes and
// child elements by namespace and local name.
using System;
using System.Xml;

namespace Altova.Xml
{
	public abstract class Node
	{
		/// <summary>
		/// The wrapped element; a node made with the parameterless constructor holds a loose
		/// element of its own document until it is added to a parent or saved.
		/// </summary>
		protected internal XmlNode domNode;

		public Node()
		{
			XmlDocument doc = new XmlDocument();
			domNode = doc.CreateElement(GetType().Name);
		}
		public Node(XmlDocument doc) { domNode = doc.DocumentElement; }
		public Node(XmlNode node) { domNode = node; }
		public Node(Node node) { domNode = node.domNode; }

		public XmlNode DomNode { get { return domNode; } }

		/// <summary>
		/// Sets the prefixes of this node's attributes and child elements to the ones declared for
		/// their namespaces.
		/// </summary>
		public abstract void AdjustPrefix();

		protected void InternalAdjustPrefix(XmlNode node, bool qualified)
		{
			if (node.NamespaceURI.Length == 0) return;
			XmlNode scope = node is XmlAttribute ? ((XmlAttribute)node).OwnerElement : node;
			string prefix = scope.GetPrefixOfNamespace(node.NamespaceURI);
			if (qualified || prefix.Length > 0) node.Prefix = prefix;
		}

		#region DOM children
		bool IsMatch(XmlNode node, NodeType type, string namespaceURI, string name)
		{
			XmlNodeType want = type == NodeType.Attribute ? XmlNodeType.Attribute : XmlNodeType.Element;
			return node.NodeType == want && node.LocalName == name && node.NamespaceURI == (namespaceURI ?? "");
		}

		XmlNode FindDomChild(NodeType type, string namespaceURI, string name, int index)
		{
			System.Collections.IEnumerable nodes = type == NodeType.Attribute ? (System.Collections.IEnumerable)domNode.Attributes : domNode.ChildNodes;
			if (nodes == null) return null;
			foreach (XmlNode node in nodes)
			{
				if (IsMatch(node, type, namespaceURI, name) && index-- == 0) return node;
			}
			return null;
		}

		protected int DomChildCount(NodeType type, string namespaceURI, string name)
		{
			int nCount = 0;
			while (FindDomChild(type, namespaceURI, name, nCount) != null) nCount++;
			return nCount;
		}

		protected bool HasDomChild(NodeType type, string namespaceURI, string name)
		{
			return FindDomChild(type, namespaceURI, name, 0) != null;
		}

		protected XmlNode GetDomChildAt(NodeType type, string namespaceURI, string name, int index)
		{
			XmlNode node = FindDomChild(type, namespaceURI, name, index);
			if (node == null) throw new IndexOutOfRangeException("No " + name + " at index " + index);
			return node;
		}

		protected string GetDomNodeValue(XmlNode node)
		{
			return node.InnerText;
		}

		protected void RemoveDomChildAt(NodeType type, string namespaceURI, string name, int index)
		{
			XmlNode node = GetDomChildAt(type, namespaceURI, name, index);
			if (type == NodeType.Attribute)
				((XmlElement)domNode).RemoveAttributeNode((XmlAttribute)node);
			else
				domNode.RemoveChild(node);
		}

		/// <summary>
		/// An attribute is set (an element holds one of each name); an element is added after the
		/// last child.
		/// </summary>
		protected void AppendDomChild(NodeType type, string namespaceURI, string name, string value)
		{
			InsertDomChildAt(type, namespaceURI, name, DomChildCount(type, namespaceURI, name), value);
		}

		protected void InsertDomChildAt(NodeType type, string namespaceURI, string name, int index, string value)
		{
			if (type == NodeType.Attribute)
			{
				((XmlElement)domNode).SetAttribute(name, namespaceURI, value);
				return;
			}
			XmlElement element = domNode.OwnerDocument.CreateElement(name, namespaceURI);
			element.InnerText = value;
			InsertDomNodeAt(namespaceURI, name, index, element);
		}

		protected void ReplaceDomChildAt(NodeType type, string namespaceURI, string name, int index, string value)
		{
			XmlNode node = GetDomChildAt(type, namespaceURI, name, index);
			if (type == NodeType.Attribute)
				node.Value = value;
			else
				node.InnerText = value;
		}
		#endregion // DOM children

		#region DOM elements of generated classes
		/// <summary>
		/// Copies the attributes and children of newValue into a new element of this document and
		/// points newValue at it, so later changes through newValue land in this document.
		/// </summary>
		XmlElement AdoptDomElement(string namespaceURI, string name, Node newValue)
		{
			XmlDocument doc = domNode.OwnerDocument;
			XmlElement element = doc.CreateElement(name, namespaceURI);
			foreach (XmlAttribute attribute in newValue.domNode.Attributes)
				element.Attributes.Append((XmlAttribute)doc.ImportNode(attribute, true));
			foreach (XmlNode child in newValue.domNode.ChildNodes)
				element.AppendChild(doc.ImportNode(child, true));
			newValue.domNode = element;
			return element;
		}

		void InsertDomNodeAt(string namespaceURI, string name, int index, XmlNode element)
		{
			// Goes before the element of that name now at index, or after the last when there is
			// none.
			XmlNode before = FindDomChild(NodeType.Element, namespaceURI, name, index);
			if (before != null)
				domNode.InsertBefore(element, before);
			else
				domNode.AppendChild(element);
		}

		protected void AppendDomElement(string namespaceURI, string name, Node newValue)
		{
			domNode.AppendChild(AdoptDomElement(namespaceURI, name, newValue));
		}

		protected void InsertDomElementAt(string namespaceURI, string name, int index, Node newValue)
		{
			InsertDomNodeAt(namespaceURI, name, index, AdoptDomElement(namespaceURI, name, newValue));
		}

		protected void ReplaceDomElementAt(string namespaceURI, string name, int index, Node newValue)
		{
			XmlNode old = GetDomChildAt(NodeType.Element, namespaceURI, name, index);
			domNode.ReplaceChild(AdoptDomElement(namespaceURI, name, newValue), old);
		}
		#endregion // DOM elements of generated classes
	}
}
