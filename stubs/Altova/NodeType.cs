// Stand-in for the Altova.Xml runtime (not the vendor's code): the kinds of DOM child that the
// generated TorvaBex classes ask for.
namespace Altova.Xml
{
	public enum NodeType
	{
		Attribute,
		Element
	}
}
