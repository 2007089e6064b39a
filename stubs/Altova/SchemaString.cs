// Stand-in for the Altova.Types runtime (not the vendor's code), written from the calls in 007
// TorvaBex: a text value read from or written to an attribute or element.
namespace Altova.Types
{
	public class SchemaString
	{
		public string Value;

		public SchemaString(string newValue) { Value = newValue; }

		public override string ToString() { return Value; }
	}
}
