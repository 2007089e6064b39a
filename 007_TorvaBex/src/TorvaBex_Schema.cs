/*
 * Typed wrappers over an XML DOM: WELMENIX_DataSet reads and edits one dataset element's Name
 * attribute and its ChildDataSets, Directory_Url, GeographicBoundingBox and
 * Directory_Keyword_Filter child elements, and WELMENIX_DataSet_ListType does the same for a list
 * of WELMENIX_DataSet elements. No values are cached; every count, read, insert and removal goes
 * straight to the underlying DOM through the base Node helpers, so wrappers over the same node
 * always see current content. Each member has a nested collection whose enumerator holds a
 * back-reference to the owning wrapper, and that reference is set by SetCollectionParents in every
 * constructor. AdjustPrefix walks the children and recurses into complex child elements.
 */
using System;
using System.Xml;
using System.Collections;
using Altova.Xml;
using Altova.Types;

namespace TorvaBex
{
	/// <summary>
	/// Wrapper for one dataset element; the Name attribute and four child elements are addressed by
	/// local name with an empty namespace string.
	/// </summary>
	public class WELMENIX_DataSet : Altova.Xml.Node
	{
		// Collection wrapper classes

		public NameCollection MyNames = new NameCollection();
		/// <summary>
		/// These collection fields exist only so callers can foreach over a member; they hold no
		/// items, just the parent set in SetCollectionParents.
		/// </summary>
		public ChildDataSetsCollection MyChildDataSetss = new ChildDataSetsCollection();
		public Directory_UrlCollection MyDirectory_Urls = new Directory_UrlCollection();
		public GeographicBoundingBoxCollection MyGeographicBoundingBoxs = new GeographicBoundingBoxCollection();
		public Directory_Keyword_FilterCollection MyDirectory_Keyword_Filters = new Directory_Keyword_FilterCollection();

		/// <summary>
		/// Every constructor ends with SetCollectionParents, so the collections are usable however
		/// the wrapper was built.
		/// </summary>
		public WELMENIX_DataSet() : base()
		{
			SetCollectionParents();
		}
		public WELMENIX_DataSet(System.Xml.XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		public WELMENIX_DataSet(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		public WELMENIX_DataSet(Altova.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Prefix adjustment runs in schema order: the attribute first, then each element kind, and
		/// it recurses only into the two children that have their own wrapper types.
		/// </summary>
		public override void AdjustPrefix()
		{
			int nCount;
			
			// Name is an attribute, so InternalAdjustPrefix gets false here, while every element
			// below gets true.
			nCount = DomChildCount(NodeType.Attribute, "", "Name");
			for (int i = 0; i < nCount; i++)
			{
				XmlNode domNode = GetDomChildAt(NodeType.Attribute, "", "Name", i);
				InternalAdjustPrefix(domNode, false);
				
			}
			// ChildDataSets has complex content, so after adjusting its own prefix a temporary
			// ChildDataSetsType wrapper is built over the same DOM node to adjust its descendants.
			nCount = DomChildCount(NodeType.Element, "", "ChildDataSets");
			for (int i = 0; i < nCount; i++)
			{
				XmlNode domNode = GetDomChildAt(NodeType.Element, "", "ChildDataSets", i);
				InternalAdjustPrefix(domNode, true);
				
				ChildDataSetsType tmp = new ChildDataSetsType(domNode);
				tmp.AdjustPrefix();
			}
			// Directory_Url holds only text, so its own prefix is adjusted and there is nothing
			// beneath it to visit.
			nCount = DomChildCount(NodeType.Element, "", "Directory_Url");
			for (int i = 0; i < nCount; i++)
			{
				XmlNode domNode = GetDomChildAt(NodeType.Element, "", "Directory_Url", i);
				InternalAdjustPrefix(domNode, true);
				
			}
			nCount = DomChildCount(NodeType.Element, "", "GeographicBoundingBox");
			for (int i = 0; i < nCount; i++)
			{
				XmlNode domNode = GetDomChildAt(NodeType.Element, "", "GeographicBoundingBox", i);
				InternalAdjustPrefix(domNode, true);
				
				// As with ChildDataSets, the temporary wrapper exists only to reach the nested
				// AdjustPrefix.
				GeographicBoundingBox tmp = new GeographicBoundingBox(domNode);
				tmp.AdjustPrefix();
			}
			nCount = DomChildCount(NodeType.Element, "", "Directory_Keyword_Filter");
			for (int i = 0; i < nCount; i++)
			{
				// Directory_Keyword_Filter is text-only as well, so no recursion follows.
				XmlNode domNode = GetDomChildAt(NodeType.Element, "", "Directory_Keyword_Filter", i);
				InternalAdjustPrefix(domNode, true);
				
			}
		}
		
			/// <summary>
			/// The limits are fixed constants; the Add and Insert methods below do not consult
			/// them, so keeping Name to a single occurrence is up to the caller.
			/// </summary>
			public int GetNameMinCount() { return 1; }
			public int NameMinCount { get { return 1; } }
			public int GetNameMaxCount() { return 1; }
			public int NameMaxCount { get { return 1; } }
			/// <summary>
			/// The count comes from the DOM on each call; for an attribute XML allows at most one
			/// of a given name per element, matching MaxCount 1.
			/// </summary>
			public int GetNameCount() 
			{ 
				return DomChildCount(NodeType.Attribute, "", "Name");
			}
			public int NameCount 
			{ 
				get
				{
					return DomChildCount(NodeType.Attribute, "", "Name");
				}
			}
			public bool HasName()
			{
				return HasDomChild(NodeType.Attribute, "", "Name");
			}
			/// <summary>
			/// The attribute's string value is read and wrapped in a new SchemaString; the index
			/// selects among matching attribute nodes.
			/// </summary>
			public SchemaString GetNameAt(int index)
			{
				return new SchemaString(GetDomNodeValue(GetDomChildAt( NodeType.Attribute, "", "Name", index )));
			}
			public SchemaString GetName()
			{
				return GetNameAt(0);
			}
			
			/// <summary>
			/// The property and GetName both read index 0, so with a single allowed occurrence they
			/// return the whole value.
			/// </summary>
			public SchemaString Name
			{
				get
				{
					return GetNameAt(0);
				}
			}
			
			public void RemoveNameAt(int index)
			{
				RemoveDomChildAt(NodeType.Attribute, "", "Name", index);
			}
			/// <summary>
			/// Each removal shifts the next match down to index 0, so looping on HasName with index
			/// 0 clears every occurrence; with two matches it runs twice and then Has returns
			/// false.
			/// </summary>
			public void RemoveName()
			{
				while (HasName())
					RemoveNameAt(0);
			}
			/// <summary>
			/// The value is stored as text via ToString, so anything SchemaString formats is what
			/// lands in the attribute.
			/// </summary>
			public void AddName(SchemaString newValue)
			{
				AppendDomChild(NodeType.Attribute, "", "Name", newValue.ToString());
			}
			/// <summary>
			/// Inserts at the given position among the existing Name nodes instead of appending.
			/// </summary>
			public void InsertNameAt(SchemaString newValue, int index)
			{
				InsertDomChildAt(NodeType.Attribute, "", "Name", index, newValue.ToString());
			}
			/// <summary>
			/// Overwrites the value at the index; count is unchanged.
			/// </summary>
			public void ReplaceNameAt(SchemaString newValue, int index)
			{
				ReplaceDomChildAt(NodeType.Attribute, "", "Name", index, newValue.ToString());
			}

			/// <summary>
			/// ChildDataSets is required and single, as MinCount and MaxCount are both 1.
			/// </summary>
			public int GetChildDataSetsMinCount() { return 1; }
			public int ChildDataSetsMinCount { get { return 1; } }
			public int GetChildDataSetsMaxCount() { return 1; }
			public int ChildDataSetsMaxCount { get { return 1; } }
			public int GetChildDataSetsCount() 
			{ 
				return DomChildCount(NodeType.Element, "", "ChildDataSets");
			}
			public int ChildDataSetsCount 
			{ 
				get
				{
					return DomChildCount(NodeType.Element, "", "ChildDataSets");
				}
			}
			public bool HasChildDataSets()
			{
				return HasDomChild(NodeType.Element, "", "ChildDataSets");
			}
			/// <summary>
			/// A new ChildDataSetsType is constructed over the DOM node on every call, so two calls
			/// give two wrapper objects over the same element.
			/// </summary>
			public ChildDataSetsType GetChildDataSetsAt(int index)
			{
				return new ChildDataSetsType(GetDomChildAt( NodeType.Element, "", "ChildDataSets", index ));
			}
			public ChildDataSetsType GetChildDataSets()
			{
				return GetChildDataSetsAt(0);
			}
			
			public ChildDataSetsType ChildDataSets
			{
				get
				{
					return GetChildDataSetsAt(0);
				}
			}
			
			public void RemoveChildDataSetsAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "", "ChildDataSets", index);
			}
			public void RemoveChildDataSets()
			{
				// Same index-0 removal loop as RemoveName, clearing all ChildDataSets elements.
				while (HasChildDataSets())
					RemoveChildDataSetsAt(0);
			}
			/// <summary>
			/// Complex children go through AppendDomElement with the wrapper itself, whereas text
			/// children use AppendDomChild with a string.
			/// </summary>
			public void AddChildDataSets(ChildDataSetsType newValue)
			{
				AppendDomElement("", "ChildDataSets", newValue);
			}
			/// <summary>
			/// The index is a position among ChildDataSets elements only, not among all children.
			/// </summary>
			public void InsertChildDataSetsAt(ChildDataSetsType newValue, int index)
			{
				InsertDomElementAt("", "ChildDataSets", index, newValue);
			}
			public void ReplaceChildDataSetsAt(ChildDataSetsType newValue, int index)
			{
				ReplaceDomElementAt("", "ChildDataSets", index, newValue);
			}
			
			public int GetDirectory_UrlMinCount() { return 1; }
			public int Directory_UrlMinCount { get { return 1; } }
			public int GetDirectory_UrlMaxCount() { return 1; }
			public int Directory_UrlMaxCount { get { return 1; } }
			public int GetDirectory_UrlCount() 
			{ 
				return DomChildCount(NodeType.Element, "", "Directory_Url");
			}
			public int Directory_UrlCount 
			{ 
				get
				{
					return DomChildCount(NodeType.Element, "", "Directory_Url");
				}
			}
			public bool HasDirectory_Url()
			{
				return HasDomChild(NodeType.Element, "", "Directory_Url");
			}
			/// <summary>
			/// For an element the value read is its text content, wrapped in a new SchemaString.
			/// </summary>
			public SchemaString GetDirectory_UrlAt(int index)
			{
				return new SchemaString(GetDomNodeValue(GetDomChildAt( NodeType.Element, "", "Directory_Url", index )));
			}
			public SchemaString GetDirectory_Url()
			{
				return GetDirectory_UrlAt(0);
			}
			
			public SchemaString Directory_Url
			{
				get
				{
					return GetDirectory_UrlAt(0);
				}
			}
			
			public void RemoveDirectory_UrlAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "", "Directory_Url", index);
			}
			public void RemoveDirectory_Url()
			{
				// Removes every Directory_Url element, one index-0 removal per pass.
				while (HasDirectory_Url())
					RemoveDirectory_UrlAt(0);
			}
			public void AddDirectory_Url(SchemaString newValue)
			{
				// Appends a new Directory_Url element whose text is newValue.ToString().
				AppendDomChild(NodeType.Element, "", "Directory_Url", newValue.ToString());
			}
			public void InsertDirectory_UrlAt(SchemaString newValue, int index)
			{
				InsertDomChildAt(NodeType.Element, "", "Directory_Url", index, newValue.ToString());
			}
			public void ReplaceDirectory_UrlAt(SchemaString newValue, int index)
			{
				ReplaceDomChildAt(NodeType.Element, "", "Directory_Url", index, newValue.ToString());
			}

			public int GetGeographicBoundingBoxMinCount() { return 1; }
			public int GeographicBoundingBoxMinCount { get { return 1; } }
			public int GetGeographicBoundingBoxMaxCount() { return 1; }
			public int GeographicBoundingBoxMaxCount { get { return 1; } }
			public int GetGeographicBoundingBoxCount() 
			{ 
				return DomChildCount(NodeType.Element, "", "GeographicBoundingBox");
			}
			public int GeographicBoundingBoxCount 
			{ 
				get
				{
					return DomChildCount(NodeType.Element, "", "GeographicBoundingBox");
				}
			}
			public bool HasGeographicBoundingBox()
			{
				return HasDomChild(NodeType.Element, "", "GeographicBoundingBox");
			}
			/// <summary>
			/// Like GetChildDataSetsAt, this builds a fresh GeographicBoundingBox wrapper over the
			/// matched element each time.
			/// </summary>
			public GeographicBoundingBox GetGeographicBoundingBoxAt(int index)
			{
				return new GeographicBoundingBox(GetDomChildAt( NodeType.Element, "", "GeographicBoundingBox", index ));
			}
			public GeographicBoundingBox GetGeographicBoundingBox()
			{
				return GetGeographicBoundingBoxAt(0);
			}
			
			public GeographicBoundingBox GeographicBoundingBox
			{
				get
				{
					return GetGeographicBoundingBoxAt(0);
				}
			}
			
			public void RemoveGeographicBoundingBoxAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "", "GeographicBoundingBox", index);
			}
			public void RemoveGeographicBoundingBox()
			{
				// Clears all GeographicBoundingBox elements by repeatedly removing index 0.
				while (HasGeographicBoundingBox())
					RemoveGeographicBoundingBoxAt(0);
			}
			public void AddGeographicBoundingBox(GeographicBoundingBox newValue)
			{
				// Adds the passed GeographicBoundingBox wrapper as a new element named
				// GeographicBoundingBox.
				AppendDomElement("", "GeographicBoundingBox", newValue);
			}
			public void InsertGeographicBoundingBoxAt(GeographicBoundingBox newValue, int index)
			{
				InsertDomElementAt("", "GeographicBoundingBox", index, newValue);
			}
			public void ReplaceGeographicBoundingBoxAt(GeographicBoundingBox newValue, int index)
			{
				ReplaceDomElementAt("", "GeographicBoundingBox", index, newValue);
			}
			
			/// <summary>
			/// This is the only optional member here (MinCount 0), so HasDirectory_Keyword_Filter
			/// tells whether index 0 exists before GetDirectory_Keyword_Filter reads it.
			/// </summary>
			public int GetDirectory_Keyword_FilterMinCount() { return 0; }
			public int Directory_Keyword_FilterMinCount { get { return 0; } }
			public int GetDirectory_Keyword_FilterMaxCount() { return 1; }
			public int Directory_Keyword_FilterMaxCount { get { return 1; } }
			public int GetDirectory_Keyword_FilterCount() 
			{ 
				return DomChildCount(NodeType.Element, "", "Directory_Keyword_Filter");
			}
			public int Directory_Keyword_FilterCount 
			{ 
				get
				{
					return DomChildCount(NodeType.Element, "", "Directory_Keyword_Filter");
				}
			}
			public bool HasDirectory_Keyword_Filter()
			{
				return HasDomChild(NodeType.Element, "", "Directory_Keyword_Filter");
			}
			/// <summary>
			/// Returns the text of the matched Directory_Keyword_Filter element as a new
			/// SchemaString.
			/// </summary>
			public SchemaString GetDirectory_Keyword_FilterAt(int index)
			{
				return new SchemaString(GetDomNodeValue(GetDomChildAt( NodeType.Element, "", "Directory_Keyword_Filter", index )));
			}
			public SchemaString GetDirectory_Keyword_Filter()
			{
				return GetDirectory_Keyword_FilterAt(0);
			}
			
			public SchemaString Directory_Keyword_Filter
			{
				get
				{
					return GetDirectory_Keyword_FilterAt(0);
				}
			}
			
			public void RemoveDirectory_Keyword_FilterAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "", "Directory_Keyword_Filter", index);
			}
			public void RemoveDirectory_Keyword_Filter()
			{
				// Empties the optional filter; on an element without one the loop body never runs.
				while (HasDirectory_Keyword_Filter())
					RemoveDirectory_Keyword_FilterAt(0);
			}
			public void AddDirectory_Keyword_Filter(SchemaString newValue)
			{
				AppendDomChild(NodeType.Element, "", "Directory_Keyword_Filter", newValue.ToString());
			}
			public void InsertDirectory_Keyword_FilterAt(SchemaString newValue, int index)
			{
				InsertDomChildAt(NodeType.Element, "", "Directory_Keyword_Filter", index, newValue.ToString());
			}
			public void ReplaceDirectory_Keyword_FilterAt(SchemaString newValue, int index)
			{
				ReplaceDomChildAt(NodeType.Element, "", "Directory_Keyword_Filter", index, newValue.ToString());
			}
			
		/// <summary>
		/// The collections are created by field initializers before any constructor body runs, but
		/// their parent stays null until this assigns it; without it MoveNext would dereference
		/// null and throw NullReferenceException.
		/// </summary>
		void SetCollectionParents()
		{
			MyNames.Parent = this;
			MyChildDataSetss.Parent = this;
			MyDirectory_Urls.Parent = this;
			MyGeographicBoundingBoxs.Parent = this;
			MyDirectory_Keyword_Filters.Parent = this;
		}
		

		// Collection wrapper classes for members

		public class NameCollection : IEnumerable
		{
			/// <summary>
			/// Back-reference to the owning wrapper; write-only through Parent, and only
			/// SetCollectionParents sets it.
			/// </summary>
			WELMENIX_DataSet parent;
			public WELMENIX_DataSet Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// Because foreach binds to this public, strongly typed GetEnumerator by pattern, a
			/// loop over MyNames yields SchemaString without casting.
			/// </summary>
			public NameEnumerator GetEnumerator()
			{
				return new NameEnumerator(parent);
			}

			/// <summary>
			/// The explicit IEnumerable version serves non-generic callers and forwards to the
			/// typed one.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		
		/// <summary>
		/// Same pattern as NameCollection, yielding ChildDataSetsType items.
		/// </summary>
		public class ChildDataSetsCollection : IEnumerable
		{
			WELMENIX_DataSet parent;
			public WELMENIX_DataSet Parent
			{
				set
				{
					parent = value;
				}
			}

			public ChildDataSetsEnumerator GetEnumerator()
			{
				return new ChildDataSetsEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		
		/// <summary>
		/// Same pattern, yielding Directory_Url values as SchemaString.
		/// </summary>
		public class Directory_UrlCollection : IEnumerable
		{
			WELMENIX_DataSet parent;
			public WELMENIX_DataSet Parent
			{
				set
				{
					parent = value;
				}
			}

			public Directory_UrlEnumerator GetEnumerator()
			{
				return new Directory_UrlEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		
		/// <summary>
		/// Same pattern, yielding GeographicBoundingBox wrappers.
		/// </summary>
		public class GeographicBoundingBoxCollection : IEnumerable
		{
			WELMENIX_DataSet parent;
			public WELMENIX_DataSet Parent
			{
				set
				{
					parent = value;
				}
			}

			public GeographicBoundingBoxEnumerator GetEnumerator()
			{
				return new GeographicBoundingBoxEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		
		/// <summary>
		/// Same pattern, yielding Directory_Keyword_Filter values; enumeration yields nothing when
		/// the optional element is absent.
		/// </summary>
		public class Directory_Keyword_FilterCollection : IEnumerable
		{
			WELMENIX_DataSet parent;
			public WELMENIX_DataSet Parent
			{
				set
				{
					parent = value;
				}
			}

			public Directory_Keyword_FilterEnumerator GetEnumerator()
			{
				return new Directory_Keyword_FilterEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		
		
		
		// Collection enumerators for members
		
		public class NameEnumerator : IEnumerator
		{
			/// <summary>
			/// Starts at -1, before the first item, so the first MoveNext lands on index 0.
			/// </summary>
			int nIndex;
			WELMENIX_DataSet parent;
			/// <summary>
			/// Each enumerator gets its own index, so separate foreach loops over one collection do
			/// not interfere.
			/// </summary>
			public NameEnumerator(WELMENIX_DataSet par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// The bound is re-read from the parent's live count on each step; with one Name, the
			/// first call gives 0 &lt; 1 true and the second 1 &lt; 1 false. Removing items
			/// mid-loop shrinks the bound immediately.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.NameCount );
			}

			/// <summary>
			/// Reads the item at the current index freshly from the DOM on every access, building a
			/// new SchemaString each time.
			/// </summary>
			public SchemaString Current
			{
				get
				{
					return(parent.GetNameAt(nIndex));
				}
			}

			/// <summary>
			/// Non-generic view returning the same value boxed as object.
			/// </summary>
			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		public class ChildDataSetsEnumerator : IEnumerator
		{
			int nIndex;
			WELMENIX_DataSet parent;
			public ChildDataSetsEnumerator(WELMENIX_DataSet par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Same live-count check as NameEnumerator.MoveNext, against ChildDataSetsCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ChildDataSetsCount );
			}

			public ChildDataSetsType Current
			{
				get
				{
					// Builds a new ChildDataSetsType wrapper at the current index on every read.
					return(parent.GetChildDataSetsAt(nIndex));
				}
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		public class Directory_UrlEnumerator : IEnumerator
		{
			int nIndex;
			WELMENIX_DataSet parent;
			public Directory_UrlEnumerator(WELMENIX_DataSet par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.Directory_UrlCount );
			}

			public SchemaString Current
			{
				get
				{
					return(parent.GetDirectory_UrlAt(nIndex));
				}
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		public class GeographicBoundingBoxEnumerator : IEnumerator
		{
			int nIndex;
			WELMENIX_DataSet parent;
			public GeographicBoundingBoxEnumerator(WELMENIX_DataSet par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Bounded by the live GeographicBoundingBox count.
				return(nIndex < parent.GeographicBoundingBoxCount );
			}

			public GeographicBoundingBox Current
			{
				get
				{
					return(parent.GetGeographicBoundingBoxAt(nIndex));
				}
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		public class Directory_Keyword_FilterEnumerator : IEnumerator
		{
			int nIndex;
			WELMENIX_DataSet parent;
			public Directory_Keyword_FilterEnumerator(WELMENIX_DataSet par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// With the optional filter absent the count is 0, so the first MoveNext returns
				// false and no item is read.
				return(nIndex < parent.Directory_Keyword_FilterCount );
			}

			public SchemaString Current
			{
				get
				{
					return(parent.GetDirectory_Keyword_FilterAt(nIndex));
				}
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
	} // WELMENIX_DataSet


	/// <summary>
	/// Wrapper for a container element whose only members are repeated WELMENIX_DataSet children.
	/// </summary>
	public class WELMENIX_DataSet_ListType : Altova.Xml.Node
	{
		// Collection wrapper classes

		public WELMENIX_DataSetCollection MyWELMENIX_DataSets = new WELMENIX_DataSetCollection();

		public WELMENIX_DataSet_ListType() : base()
		{
			SetCollectionParents();
		}
		public WELMENIX_DataSet_ListType(System.Xml.XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		public WELMENIX_DataSet_ListType(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		public WELMENIX_DataSet_ListType(Altova.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Each dataset child gets its prefix adjusted and is then wrapped so its own AdjustPrefix
		/// walks the dataset's attribute and children.
		/// </summary>
		public override void AdjustPrefix()
		{
			int nCount;
			
			nCount = DomChildCount(NodeType.Element, "", "WELMENIX_DataSet");
			for (int i = 0; i < nCount; i++)
			{
				XmlNode domNode = GetDomChildAt(NodeType.Element, "", "WELMENIX_DataSet", i);
				InternalAdjustPrefix(domNode, true);
				
				WELMENIX_DataSet tmp = new WELMENIX_DataSet(domNode);
				tmp.AdjustPrefix();
			}
		}
		
			/// <summary>
			/// MinCount 0 and MaxCount int.MaxValue, so an empty list is allowed and any count
			/// passes a comparison against the maximum.
			/// </summary>
			public int GetWELMENIX_DataSetMinCount() { return 0; }
			public int WELMENIX_DataSetMinCount { get { return 0; } }
			public int GetWELMENIX_DataSetMaxCount() { return int.MaxValue; }
			public int WELMENIX_DataSetMaxCount { get { return int.MaxValue; } }
			public int GetWELMENIX_DataSetCount() 
			{ 
				return DomChildCount(NodeType.Element, "", "WELMENIX_DataSet");
			}
			public int WELMENIX_DataSetCount 
			{ 
				get
				{
					return DomChildCount(NodeType.Element, "", "WELMENIX_DataSet");
				}
			}
			public bool HasWELMENIX_DataSet()
			{
				return HasDomChild(NodeType.Element, "", "WELMENIX_DataSet");
			}
			/// <summary>
			/// Builds a new WELMENIX_DataSet over the indexed element; its constructor links that
			/// wrapper's own collections.
			/// </summary>
			public WELMENIX_DataSet GetWELMENIX_DataSetAt(int index)
			{
				return new WELMENIX_DataSet(GetDomChildAt( NodeType.Element, "", "WELMENIX_DataSet", index ));
			}
			public WELMENIX_DataSet GetWELMENIX_DataSet()
			{
				return GetWELMENIX_DataSetAt(0);
			}
			
			/// <summary>
			/// Reads only the first dataset; use the indexed getter or MyWELMENIX_DataSets to reach
			/// the rest.
			/// </summary>
			public WELMENIX_DataSet WELMENIX_DataSet
			{
				get
				{
					return GetWELMENIX_DataSetAt(0);
				}
			}
			
			public void RemoveWELMENIX_DataSetAt(int index)
			{
				RemoveDomChildAt(NodeType.Element, "", "WELMENIX_DataSet", index);
			}
			public void RemoveWELMENIX_DataSet()
			{
				// Clears the whole list by repeated index-0 removal; for three datasets the loop
				// runs three times.
				while (HasWELMENIX_DataSet())
					RemoveWELMENIX_DataSetAt(0);
			}
			/// <summary>
			/// Adds the passed dataset wrapper as a new WELMENIX_DataSet element at the end of the
			/// list.
			/// </summary>
			public void AddWELMENIX_DataSet(WELMENIX_DataSet newValue)
			{
				AppendDomElement("", "WELMENIX_DataSet", newValue);
			}
			public void InsertWELMENIX_DataSetAt(WELMENIX_DataSet newValue, int index)
			{
				InsertDomElementAt("", "WELMENIX_DataSet", index, newValue);
			}
			public void ReplaceWELMENIX_DataSetAt(WELMENIX_DataSet newValue, int index)
			{
				ReplaceDomElementAt("", "WELMENIX_DataSet", index, newValue);
			}
			
		/// <summary>
		/// Required in every constructor for the same reason as in WELMENIX_DataSet: the enumerator
		/// reads counts through this parent.
		/// </summary>
		void SetCollectionParents()
		{
			MyWELMENIX_DataSets.Parent = this;
		}
		

		// Collection wrapper classes for members

		public class WELMENIX_DataSetCollection : IEnumerable
		{
			/// <summary>
			/// Set only by SetCollectionParents; null until then.
			/// </summary>
			WELMENIX_DataSet_ListType parent;
			public WELMENIX_DataSet_ListType Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// Typed enumerator, so foreach yields WELMENIX_DataSet wrappers directly.
			/// </summary>
			public WELMENIX_DataSetEnumerator GetEnumerator()
			{
				return new WELMENIX_DataSetEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		
		
		
		// Collection enumerators for members
		
		public class WELMENIX_DataSetEnumerator : IEnumerator
		{
			int nIndex;
			WELMENIX_DataSet_ListType parent;
			public WELMENIX_DataSetEnumerator(WELMENIX_DataSet_ListType par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Compares against the live dataset count, so appending during iteration extends the
			/// loop.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.WELMENIX_DataSetCount );
			}

			public WELMENIX_DataSet Current
			{
				get
				{
					return(parent.GetWELMENIX_DataSetAt(nIndex));
				}
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
	} // WELMENIX_DataSet_ListType

}
