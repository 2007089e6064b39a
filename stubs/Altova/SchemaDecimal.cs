// Stand-in for the Altova.Types runtime (not the vendor's code), written from the calls in 007
// TorvaBex: an xs:decimal value, parsed and written in the invariant culture, that compares
// with another for the generated range checks.
using System;
using System.Globalization;

namespace Altova.Types
{
	public class SchemaDecimal : IComparable
	{
		const NumberStyles DecimalStyle = NumberStyles.AllowLeadingWhite | NumberStyles.AllowTrailingWhite
			| NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint;

		public decimal Value;

		public SchemaDecimal() { }
		/// <summary>
		/// Throws FormatException for text that is not a decimal.
		/// </summary>
		public SchemaDecimal(string newValue) { Value = decimal.Parse(newValue, DecimalStyle, CultureInfo.InvariantCulture); }

		public int CompareTo(object obj) { return Value.CompareTo(((SchemaDecimal)obj).Value); }

		public override string ToString() { return Value.ToString(CultureInfo.InvariantCulture); }
	}
}
