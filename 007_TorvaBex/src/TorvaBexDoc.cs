/*
 * Document subclass whose namespace-declaration hook adds nothing to the node.
 */
using Altova.Types;
using Altova.Xml;
using System.Xml;

namespace TorvaBex
{
	public class TorvaBexDoc : Altova.Xml.Document
	{

		protected override void DeclareNamespaces(Altova.Xml.Node node)
		{
		}
	}
}
