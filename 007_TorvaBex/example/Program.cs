/*
 * Builds one data set with one nested child data set in memory, saves it to a file and reads that
 * file back through a new wrapper. Print then walks the reloaded data sets recursively, so the
 * output shows what was written to disk, not the objects built here.
 */
using System;
using Altova.Types;
using TorvaBex;

namespace TorvaBexExample
{
	/// <summary>
	/// Builds a WELMENIX data-set list through the generated classes, saves it to the file named
	/// on the command line (or WELMENIX_DataSet_List.xml), reloads it and prints what it read.
	/// </summary>
	class Program
	{
		static void Main(string[] args)
		{
			string fileName = args.Length > 0 ? args[0] : "WELMENIX_DataSet_List.xml";

			WELMENIX_DataSet child = new WELMENIX_DataSet();
			child.AddName(new SchemaString("Census 2005 - Districts"));
			child.AddDirectory_Url(new SchemaString("http://localhost/datasets/census2005/districts/"));
			ChildDataSetsType children = new ChildDataSetsType();
			children.AddWELMENIX_DataSet(child);

			GeographicBoundingBox box = new GeographicBoundingBox();
			box.AddWestBoundLongitude(new ValueType2("-17.5"));
			box.AddEastBoundLongitude(new ValueType2("51.4"));
			// Qualified because, with using System in scope, the bare name ValueType would be
			// ambiguous with System.ValueType.
			box.AddSouthBoundLatitude(new TorvaBex.ValueType("-34.8"));
			box.AddNorthBoundLatitude(new TorvaBex.ValueType("37.3"));

			WELMENIX_DataSet dataSet = new WELMENIX_DataSet();
			dataSet.AddName(new SchemaString("Census 2005"));
			dataSet.AddChildDataSets(children);
			dataSet.AddDirectory_Url(new SchemaString("http://localhost/datasets/census2005/"));
			dataSet.AddGeographicBoundingBox(box);
			dataSet.AddDirectory_Keyword_Filter(new SchemaString("population"));

			WELMENIX_DataSet_ListType list = new WELMENIX_DataSet_ListType();
			list.AddWELMENIX_DataSet(dataSet);

			TorvaBexDoc doc = new TorvaBexDoc();
			// Without this, Save would name the root after the list's current element; the empty
			// string puts the root in no namespace.
			doc.SetRootElementName("", "WELMENIX_DataSet_List");
			doc.Save(fileName, list);
			Console.WriteLine("Saved " + fileName);

			// Load parses the saved file afresh and returns its root element, so read shares no
			// nodes with list.
			WELMENIX_DataSet_ListType read = new WELMENIX_DataSet_ListType(doc.Load(fileName));
			Console.WriteLine("Read " + read.WELMENIX_DataSetCount + " data set(s):");
			foreach (WELMENIX_DataSet each in read.MyWELMENIX_DataSets)
				Print(each, "  ");
		}

		static void Print(WELMENIX_DataSet dataSet, string indent)
		{
			Console.WriteLine(indent + "Data set: " + dataSet.Name);
			foreach (SchemaString url in dataSet.MyDirectory_Urls)
				Console.WriteLine(indent + "  Directory URL: " + url);
			// Each bounding-box getter parses its edge when read, so a box missing an edge throws
			// on this line.
			foreach (GeographicBoundingBox box in dataSet.MyGeographicBoundingBoxs)
				Console.WriteLine(indent + "  Bounding box: west " + box.WestBoundLongitude + ", east " + box.EastBoundLongitude
					+ ", south " + box.SouthBoundLatitude + ", north " + box.NorthBoundLatitude);
			foreach (SchemaString keyword in dataSet.MyDirectory_Keyword_Filters)
				Console.WriteLine(indent + "  Keyword filter: " + keyword);
			// Nested data sets recurse with four more spaces of indent: top-level lines start with
			// two spaces and their children's lines with six.
			foreach (ChildDataSetsType children in dataSet.MyChildDataSetss)
				foreach (WELMENIX_DataSet child in children.MyWELMENIX_DataSets)
					Print(child, indent + "    ");
		}
	}
}
