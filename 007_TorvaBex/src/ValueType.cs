/*
 * Decimal restricted to the inclusive range -90 to 90; the string constructor validates and throws
 * on values outside it, e.g. "90" passes but "90.5" fails.
 */
using System;
using Altova.Types;

namespace TorvaBex
{
public class ValueType : SchemaDecimal
{
public ValueType() : base() {}
/// <summary>
/// Only this constructor validates; the parameterless one skips the check.
/// </summary>
public ValueType(string newValue) : base(newValue) { Validate(); }
public void Validate()
{
	if (CompareTo(GetMinInclusive()) < 0) throw new Exception("Out of range");
	if (CompareTo(GetMaxInclusive()) > 0) throw new Exception("Out of range");
}
public SchemaDecimal GetMinInclusive() { return new SchemaDecimal("-90"); }
public SchemaDecimal GetMaxInclusive() { return new SchemaDecimal("90"); }
} // ValueType
} // namespace
