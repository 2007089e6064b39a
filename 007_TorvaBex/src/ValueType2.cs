/*
 * Decimal restricted to the inclusive range -180 to 180; the string constructor validates and
 * throws when outside, e.g. "-180" passes but "-181" fails.
 */
using System;
using Altova.Types;

namespace TorvaBex
{
public class ValueType2 : SchemaDecimal
{
public ValueType2() : base() {}
/// <summary>
/// The parameterless constructor is not checked; this one is.
/// </summary>
public ValueType2(string newValue) : base(newValue) { Validate(); }
public void Validate()
{
	if (CompareTo(GetMinInclusive()) < 0) throw new Exception("Out of range");
	if (CompareTo(GetMaxInclusive()) > 0) throw new Exception("Out of range");
}
public SchemaDecimal GetMinInclusive() { return new SchemaDecimal("-180"); }
public SchemaDecimal GetMaxInclusive() { return new SchemaDecimal("180"); }
} // ValueType2
} // namespace
