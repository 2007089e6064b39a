/*
 * Wraps one XML element that holds the four edge children, and gives each edge a family of methods
 * that count, test, read, add, insert, replace and remove those children by local name in the
 * empty namespace. Counting, reading and writing all go through the Node base, which rescans the
 * wrapped element's children on each call. No state is kept beside the DOM itself. Reads parse
 * element text into a new value object, and writes store that object's ToString text.
 */
using System;
using System.Xml;
using Altova.Types;
using Altova.Xml;

namespace TorvaBex
{
	/// <summary>
	/// The four edges of a data set's area: west and east longitudes (ValueType2, -180 to 180) and
	/// south and north latitudes (ValueType, -90 to 90). Each read builds the range-checked type
	/// from the element's text, so an edge out of range throws when it is read.
	/// </summary>
	public class GeographicBoundingBox : Altova.Xml.Node
	{
		#region Element Access Methods for WestBoundLongitude
		/// <summary>
		/// These report the schema bounds as constants; the Add and Insert methods do not consult
		/// them, so the DOM can hold zero or two of an edge.
		/// </summary>
		public int GetWestBoundLongitudeMinCount() { return 1; }
		public int WestBoundLongitudeMinCount { get { return 1; } }
		public int GetWestBoundLongitudeMaxCount() { return 1; }
		public int WestBoundLongitudeMaxCount { get { return 1; } }
		/// <summary>
		/// Asks FindDomChild for match 0, 1, 2 and so on, rescanning each time, until one is
		/// missing. With two west edges it finds 0 and 1, fails at 2 and returns 2.
		/// </summary>
		public int GetWestBoundLongitudeCount() {
			return DomChildCount(NodeType.Element, "", "WestBoundLongitude");
		}
		public int WestBoundLongitudeCount {
			get {
				return DomChildCount(NodeType.Element, "", "WestBoundLongitude");
			}
		}
		public bool HasWestBoundLongitude() {
			return HasDomChild(NodeType.Element, "", "WestBoundLongitude");
		}
		/// <summary>
		/// GetDomChildAt throws IndexOutOfRangeException when there are fewer than index+1 matches.
		/// The InnerText goes to a new ValueType2 on each call, so changing the result does not
		/// touch the XML.
		/// </summary>
		public ValueType2 GetWestBoundLongitudeAt(int index) {
			return new ValueType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "", "WestBoundLongitude", index)));
		}
		public ValueType2 GetWestBoundLongitude() {
			return GetWestBoundLongitudeAt(0);
		}
		/// <summary>
		/// Reads index 0, so on a box without this edge the property throws instead of returning
		/// null.
		/// </summary>
		public ValueType2 WestBoundLongitude {
			get {
				return GetWestBoundLongitudeAt(0);
			}
		}
		/// <summary>
		/// Removes the index-th matching element, and throws through GetDomChildAt when there is
		/// none.
		/// </summary>
		public void RemoveWestBoundLongitudeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "", "WestBoundLongitude", index);
		}
		/// <summary>
		/// Always removes index 0, because each removal shifts the remaining matches down by one.
		/// </summary>
		public void RemoveWestBoundLongitude() {
			while (HasWestBoundLongitude())
				RemoveWestBoundLongitudeAt(0);
		}
		/// <summary>
		/// AppendDomChild inserts at the current count, where no match exists, so the element goes
		/// after the last child of any name. Adding a second west edge to a box holding West and
		/// then East places it after East.
		/// </summary>
		public void AddWestBoundLongitude(ValueType2 newValue) {
			AppendDomChild(NodeType.Element, "", "WestBoundLongitude", newValue.ToString());
		}
		/// <summary>
		/// The new element goes before the match now at index; an index equal to or past the count
		/// appends at the very end, as Add does.
		/// </summary>
		public void InsertWestBoundLongitudeAt(ValueType2 newValue, int index) {
			InsertDomChildAt(NodeType.Element, "", "WestBoundLongitude", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the InnerText of an existing match and keeps its position; throws when index
		/// has no match.
		/// </summary>
		public void ReplaceWestBoundLongitudeAt(ValueType2 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "", "WestBoundLongitude", index, newValue.ToString());
		}
		#endregion // Element Access Methods for WestBoundLongitude

		#region Element Access Methods for EastBoundLongitude
		public int GetEastBoundLongitudeMinCount() { return 1; }
		public int EastBoundLongitudeMinCount { get { return 1; } }
		public int GetEastBoundLongitudeMaxCount() { return 1; }
		public int EastBoundLongitudeMaxCount { get { return 1; } }
		public int GetEastBoundLongitudeCount() {
			return DomChildCount(NodeType.Element, "", "EastBoundLongitude");
		}
		public int EastBoundLongitudeCount {
			get {
				return DomChildCount(NodeType.Element, "", "EastBoundLongitude");
			}
		}
		public bool HasEastBoundLongitude() {
			return HasDomChild(NodeType.Element, "", "EastBoundLongitude");
		}
		public ValueType2 GetEastBoundLongitudeAt(int index) {
			return new ValueType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "", "EastBoundLongitude", index)));
		}
		public ValueType2 GetEastBoundLongitude() {
			return GetEastBoundLongitudeAt(0);
		}
		public ValueType2 EastBoundLongitude {
			get {
				return GetEastBoundLongitudeAt(0);
			}
		}
		public void RemoveEastBoundLongitudeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "", "EastBoundLongitude", index);
		}
		public void RemoveEastBoundLongitude() {
			while (HasEastBoundLongitude())
				RemoveEastBoundLongitudeAt(0);
		}
		public void AddEastBoundLongitude(ValueType2 newValue) {
			AppendDomChild(NodeType.Element, "", "EastBoundLongitude", newValue.ToString());
		}
		public void InsertEastBoundLongitudeAt(ValueType2 newValue, int index) {
			InsertDomChildAt(NodeType.Element, "", "EastBoundLongitude", index, newValue.ToString());
		}
		public void ReplaceEastBoundLongitudeAt(ValueType2 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "", "EastBoundLongitude", index, newValue.ToString());
		}
		#endregion // Element Access Methods for EastBoundLongitude

		#region Element Access Methods for SouthBoundLatitude
		public int GetSouthBoundLatitudeMinCount() { return 1; }
		public int SouthBoundLatitudeMinCount { get { return 1; } }
		public int GetSouthBoundLatitudeMaxCount() { return 1; }
		public int SouthBoundLatitudeMaxCount { get { return 1; } }
		public int GetSouthBoundLatitudeCount() {
			return DomChildCount(NodeType.Element, "", "SouthBoundLatitude");
		}
		public int SouthBoundLatitudeCount {
			get {
				return DomChildCount(NodeType.Element, "", "SouthBoundLatitude");
			}
		}
		public bool HasSouthBoundLatitude() {
			return HasDomChild(NodeType.Element, "", "SouthBoundLatitude");
		}
		/// <summary>
		/// Latitudes parse into ValueType rather than ValueType2, so the south and north edges take
		/// and return a different type from the longitudes.
		/// </summary>
		public ValueType GetSouthBoundLatitudeAt(int index) {
			return new ValueType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "", "SouthBoundLatitude", index)));
		}
		public ValueType GetSouthBoundLatitude() {
			return GetSouthBoundLatitudeAt(0);
		}
		public ValueType SouthBoundLatitude {
			get {
				return GetSouthBoundLatitudeAt(0);
			}
		}
		public void RemoveSouthBoundLatitudeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "", "SouthBoundLatitude", index);
		}
		public void RemoveSouthBoundLatitude() {
			while (HasSouthBoundLatitude())
				RemoveSouthBoundLatitudeAt(0);
		}
		public void AddSouthBoundLatitude(ValueType newValue) {
			AppendDomChild(NodeType.Element, "", "SouthBoundLatitude", newValue.ToString());
		}
		public void InsertSouthBoundLatitudeAt(ValueType newValue, int index) {
			InsertDomChildAt(NodeType.Element, "", "SouthBoundLatitude", index, newValue.ToString());
		}
		public void ReplaceSouthBoundLatitudeAt(ValueType newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "", "SouthBoundLatitude", index, newValue.ToString());
		}
		#endregion // Element Access Methods for SouthBoundLatitude

		#region Element Access Methods for NorthBoundLatitude
		public int GetNorthBoundLatitudeMinCount() { return 1; }
		public int NorthBoundLatitudeMinCount { get { return 1; } }
		public int GetNorthBoundLatitudeMaxCount() { return 1; }
		public int NorthBoundLatitudeMaxCount { get { return 1; } }
		public int GetNorthBoundLatitudeCount() {
			return DomChildCount(NodeType.Element, "", "NorthBoundLatitude");
		}
		public int NorthBoundLatitudeCount {
			get {
				return DomChildCount(NodeType.Element, "", "NorthBoundLatitude");
			}
		}
		public bool HasNorthBoundLatitude() {
			return HasDomChild(NodeType.Element, "", "NorthBoundLatitude");
		}
		/// <summary>
		/// A missing north edge throws here, on read, not when the document is loaded, because Load
		/// only parses the XML.
		/// </summary>
		public ValueType GetNorthBoundLatitudeAt(int index) {
			return new ValueType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "", "NorthBoundLatitude", index)));
		}
		public ValueType GetNorthBoundLatitude() {
			return GetNorthBoundLatitudeAt(0);
		}
		public ValueType NorthBoundLatitude {
			get {
				return GetNorthBoundLatitudeAt(0);
			}
		}
		public void RemoveNorthBoundLatitudeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "", "NorthBoundLatitude", index);
		}
		public void RemoveNorthBoundLatitude() {
			while (HasNorthBoundLatitude())
				RemoveNorthBoundLatitudeAt(0);
		}
		/// <summary>
		/// Stores newValue.ToString(), so the XML holds whatever text form that type writes.
		/// </summary>
		public void AddNorthBoundLatitude(ValueType newValue) {
			AppendDomChild(NodeType.Element, "", "NorthBoundLatitude", newValue.ToString());
		}
		public void InsertNorthBoundLatitudeAt(ValueType newValue, int index) {
			InsertDomChildAt(NodeType.Element, "", "NorthBoundLatitude", index, newValue.ToString());
		}
		public void ReplaceNorthBoundLatitudeAt(ValueType newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "", "NorthBoundLatitude", index, newValue.ToString());
		}
		#endregion // Element Access Methods for NorthBoundLatitude

		/// <summary>
		/// Starts from a loose element of a fresh document, named by the Node base after this
		/// class, until a parent adopts it or Document.Save copies it.
		/// </summary>
		public GeographicBoundingBox() : base() {}
		public GeographicBoundingBox(XmlDocument doc) : base(doc) {}
		/// <summary>
		/// Wraps an existing node as it is; the node stays owned by its document.
		/// </summary>
		public GeographicBoundingBox(XmlNode node) : base(node) {}
		/// <summary>
		/// Shares the other wrapper's DOM node, so edits through either show in both until an adopt
		/// or a save repoints one of them.
		/// </summary>
		public GeographicBoundingBox(Altova.Xml.Node node) : base(node) {}

		#region AdjustPrefix
		/// <summary>
		/// Document.Save calls this after DeclareNamespaces. Every edge is looked up in the empty
		/// namespace, so InternalAdjustPrefix returns at its first check and no prefix changes;
		/// each loop bound is recounted on every pass.
		/// </summary>
		public override void AdjustPrefix() {
			// The edges are simple elements, so each only gets its own prefix.
			for (int i = 0; i < DomChildCount(NodeType.Element, "", "WestBoundLongitude"); i++)
				InternalAdjustPrefix(GetDomChildAt(NodeType.Element, "", "WestBoundLongitude", i), true);
			for (int i = 0; i < DomChildCount(NodeType.Element, "", "EastBoundLongitude"); i++)
				InternalAdjustPrefix(GetDomChildAt(NodeType.Element, "", "EastBoundLongitude", i), true);
			for (int i = 0; i < DomChildCount(NodeType.Element, "", "SouthBoundLatitude"); i++)
				InternalAdjustPrefix(GetDomChildAt(NodeType.Element, "", "SouthBoundLatitude", i), true);
			for (int i = 0; i < DomChildCount(NodeType.Element, "", "NorthBoundLatitude"); i++)
				InternalAdjustPrefix(GetDomChildAt(NodeType.Element, "", "NorthBoundLatitude", i), true);
		}
		#endregion // AdjustPrefix
	};
}
