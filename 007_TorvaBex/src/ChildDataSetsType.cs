/*
 * Wraps an XML element whose children named WELMENIX_DataSet, in the empty namespace, are counted,
 * read, added, inserted, replaced and removed through the base Node's DOM helpers. Each read wraps
 * the matching XmlNode in a new WELMENIX_DataSet. A nested collection and enumerator support
 * foreach over those children, and every constructor links the collection back to this instance.
 */
using System;
using System.Xml;
using System.Xml.Schema;
using Altova.Types;
using Altova.Xml;

namespace TorvaBex
{
	public class ChildDataSetsType : Altova.Xml.Node
	{
		#region Element Access Methods for WELMENIX_DataSets
		/// <summary>
		/// Stores no items itself: each enumeration asks the parent for its current children.
		/// Parent must be set before GetEnumerator is called.
		/// </summary>
		public class WELMENIX_DataSetCollection : System.Collections.IEnumerable
		{
			public WELMENIX_DataSetEnumerator GetEnumerator() {
				return new WELMENIX_DataSetEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			private ChildDataSetsType parent;
			public ChildDataSetsType Parent { set { parent = value; } }
		};
		public class WELMENIX_DataSetEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// Starting at -1 makes the first MoveNext land on index 0.
			/// </summary>
			public WELMENIX_DataSetEnumerator(ChildDataSetsType par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// The count is re-read on each step, so with 3 children indices 0, 1 and 2 return true
			/// and 3 returns false.
			/// </summary>
			public bool MoveNext() { nIndex++;  return nIndex < parent.WELMENIX_DataSetCount; }
			/// <summary>
			/// Each access builds a fresh wrapper around the node at nIndex.
			/// </summary>
			public WELMENIX_DataSet Current { get { return parent.GetWELMENIX_DataSetAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			
			private int nIndex;
			private ChildDataSetsType parent;
		};
		public WELMENIX_DataSetCollection  MyWELMENIX_DataSets = new WELMENIX_DataSetCollection();
		public int GetWELMENIX_DataSetMinCount() { return 0; }
		public int WELMENIX_DataSetMinCount { 
			get { return 0; } 
		}
		public int GetWELMENIX_DataSetMaxCount() { return System.Int32.MaxValue; }
		public int WELMENIX_DataSetMaxCount { 
			get { return System.Int32.MaxValue; } 
		}
		public int GetWELMENIX_DataSetCount() {
			return DomChildCount(NodeType.Element, "", "WELMENIX_DataSet");
		}
		public int WELMENIX_DataSetCount { 
			get {
				return DomChildCount(NodeType.Element, "", "WELMENIX_DataSet");
			} 
		}
		public bool HasWELMENIX_DataSet() {
			return HasDomChild(NodeType.Element, "", "WELMENIX_DataSet");
		}
		public WELMENIX_DataSet GetWELMENIX_DataSetAt(int index) {
			// The index counts only WELMENIX_DataSet elements, in document order.
			return new WELMENIX_DataSet(GetDomChildAt(NodeType.Element, "", "WELMENIX_DataSet", index));
		}
		public WELMENIX_DataSet GetWELMENIX_DataSet() {
			return GetWELMENIX_DataSetAt(0);
		}
		public WELMENIX_DataSet WELMENIX_DataSet { 
			get {
				return GetWELMENIX_DataSetAt(0);
			}
		}
		public void RemoveWELMENIX_DataSetAt(int index) {
			RemoveDomChildAt(NodeType.Element, "", "WELMENIX_DataSet", index);
		}
		public void RemoveWELMENIX_DataSet() {
			// Removing index 0 repeatedly avoids shifted indices; with 3 children it runs three
			// times.
			while (HasWELMENIX_DataSet())
				RemoveWELMENIX_DataSetAt(0);
		}
		public void AddWELMENIX_DataSet(WELMENIX_DataSet newValue) {
			AppendDomElement("", "WELMENIX_DataSet", newValue);
		}
		public void InsertWELMENIX_DataSetAt(WELMENIX_DataSet newValue, int index) {
			InsertDomElementAt("", "WELMENIX_DataSet", index, newValue);
		}
		public void ReplaceWELMENIX_DataSetAt(WELMENIX_DataSet newValue, int index) {
			ReplaceDomElementAt("", "WELMENIX_DataSet", index, newValue);
		}
		#endregion // Element Access Methods for WELMENIX_DataSets

		/// <summary>
		/// Each constructor calls SetCollectionParents; without it the enumerator would hold a null
		/// parent.
		/// </summary>
		public ChildDataSetsType() : base() { SetCollectionParents(); }
		public ChildDataSetsType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		public ChildDataSetsType(XmlNode node) : base(node) { SetCollectionParents(); }
		public ChildDataSetsType(Altova.Xml.Node node) : base(node) { SetCollectionParents(); }

		#region AdjustPrefix
		public override void AdjustPrefix() {
			for (int i = 0; i < DomChildCount(NodeType.Element, "", "WELMENIX_DataSet"); i++) {
				XmlNode DOMNode = GetDomChildAt(NodeType.Element, "", "WELMENIX_DataSet", i);
				InternalAdjustPrefix(DOMNode, true);
				// The wrapper then adjusts the child's own descendants.
				new WELMENIX_DataSet(DOMNode).AdjustPrefix();
			}
		}
		#endregion // AdjustPrefix
		
		private void SetCollectionParents() {
			MyWELMENIX_DataSets.Parent = this;
		}
	};
}
