/*
 * Holds the criteria for one query and how it is serialized to XML: scalar settings become XML
 * attributes, the full-text criteria becomes a child element, and cross-application fields become
 * an array. Field criteria are kept twice, as typed collections for callers and as the public
 * ArrayLists Fields and ODMAFields that XmlSerializer writes and reads. The FieldValues and
 * ODMAFieldValues setters copy items into those lists, and their getters rebuild the typed
 * collections from them. Because of this, criteria set through either side reach the serialized
 * form, and criteria read back after deserialization appear in the typed view. The Category,
 * AxDisplayName and Description attributes label each property for a property grid.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.Collections;
using System.ComponentModel;


namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// This struct is designed to hold a small query criteria for performing simple querys within AX Services.
	/// </summary>
	[Serializable]
	[XmlRoot("AxQueryData", Namespace="http://www.vendor.example/ax")]
	public class AxQueryData : XmlSerializable
	{
		#region Data elements
		/// <summary>
		/// Both sort orders start at None, so a new query asks for no ordering on document IDs or
		/// on a named field until one is set.
		/// </summary>
		private AXTypes.SortOrder _docIdSortOrder = AXTypes.SortOrder.None;
        private AXTypes.SortOrder _sortOrder = AXTypes.SortOrder.None;
        private AXTypes.DataProvider _provider;
        private AXTypes.QueryType _queryType;
        private AXTypes.QueryRetentionType _queryRetentionType;
        /// <summary>
        /// The name starts as an empty string rather than null, so XmlSerializer still writes
        /// name="" for a new query. SortFieldName has no initializer, so its attribute is left out
        /// until it is given a value.
        /// </summary>
        private string _queryName = "";
        private string _sortFieldName;
        private int _queryId= 0;
        private short _appId = 0;
        private bool _searchAllRevisions;
        private bool _includeNonDisplayableFields;
		/// <summary>
		/// The full-text criteria object exists from construction, so the ftdata element is written
		/// even when no full-text search is wanted. Assigning null to FTQuery makes the serializer
		/// omit the element.
		/// </summary>
		private AxFullTextQueryData _ftQuery = new AxFullTextQueryData();
		/// <summary>
		/// Backing store for FieldValues. After the setter runs it is the caller's own collection,
		/// and each later read of FieldValues clears that same object and refills it from Fields.
		/// </summary>
		private AxFieldValueCollection _fields = new AxFieldValueCollection();
		private AxFieldValueCollection _odmaFields = new AxFieldValueCollection();
		private AxCAQFieldCollection _CAQFields = new AxCAQFieldCollection();
			#endregion

		#region Serializable dynamic members
		/// <summary>
		/// This list, not FieldValues, carries the field criteria through XML, because FieldValues
		/// is marked XmlIgnore. It is public so that XmlSerializer can reach it. Each item is
		/// expected to be an AxFieldValue, since the FieldValues getter casts every entry.
		/// </summary>
		[XmlArray("Fields")]
		[XmlArrayItem("Field", typeof(AxFieldValue))]
		public ArrayList Fields = new ArrayList();

		/// <summary>
		/// Serialized counterpart of ODMAFieldValues, kept in step with it the same way Fields is
		/// kept in step with FieldValues.
		/// </summary>
		[XmlArray("ODMAFields")]
		[XmlArrayItem("Field", typeof(AxFieldValue))]
		public ArrayList ODMAFields = new ArrayList();
		#endregion

		#region Public properties
        /// <summary>Type of data provider.</summary>
        [XmlAttribute("provider")]
        [Category("AxQueryData"), AxDisplayName("Provider")]
        [Description("Type of data provider.")]
        public AXTypes.DataProvider Provider
        {
            get { return _provider; }
            set { _provider = value; }
        }

        ///<summary>Query ID.</summary>
        [XmlAttribute("id")]
        [Category("AxQueryData"), AxDisplayName("Queryid")]
        [Description("Query ID.")]
        public int Queryid
        {
            get { return _queryId; }
            set { _queryId = value; }
        }

        /// <summary>Query name.</summary>
        [XmlAttribute("name")]
        [Category("AxQueryData"), AxDisplayName("Name")]
        [Description("Query name.")]
        public string Name
        {
            get { return _queryName; }
            set { _queryName = value; }
        }

        ///<summary>Application ID.</summary>
        [XmlAttribute("appid")]
        [Category("AxQueryData"), AxDisplayName("Appid")]
        [Description("Application ID.")]
        public short Appid
        {
            get { return _appId; }
            set { _appId = value; }
        }

        ///<summary>Query type.</summary>
        [XmlAttribute("qtype")]
        [Category("AxQueryData"), AxDisplayName("QueryType")]
        [Description("Query type.")]
        public AXTypes.QueryType QueryType
        {
            get { return _queryType; }
            set { _queryType = value; }
        }

        /// <summary>Query retention type.</summary>
        [XmlAttribute("qrtype")]
        [Category("AxQueryData"), AxDisplayName("QueryRetentionType")]
        [Description("Query retention type.")]
        public AXTypes.QueryRetentionType QueryRetentionType
        {
            get { return _queryRetentionType; }
            set { _queryRetentionType = value; }
        }

        ///<summary>Sort order on document IDs.</summary>
        [XmlAttribute("docid_sortorder")]
        [Category("AxQueryData"), AxDisplayName("DocIdSortOrder")]
        [Description("Sort order on document IDs.")]
        public AXTypes.SortOrder DocIdSortOrder
        {
            get { return _docIdSortOrder; }
            set { _docIdSortOrder = value; }
        }

        ///<summary>Sort order on a specified sorting field.</summary>
        [XmlAttribute("sortorder")]
        [Category("AxQueryData"), AxDisplayName("SortOrder")]
        [Description("Sort order on a specified sorting field.")]
        public AXTypes.SortOrder SortOrder
        {
            get { return _sortOrder; }
            set { _sortOrder = value; }
        }

        /// <summary>Name of the sorting field.</summary>        
        [XmlAttribute("sortfldname")]
        [Category("AxQueryData"), AxDisplayName("SortFieldName")]
        [Description("Name of the sorting field.")]
        public string SortFieldName
        {
            // Null until assigned. A null value leaves the sortfldname attribute out of the XML
            // entirely.
            get { return _sortFieldName; }
            set { _sortFieldName = value; }
        }

        /// <summary>Search all documents revisions.</summary>
        [XmlAttribute("allRevisions")]
        [Category("AxQueryData"), AxDisplayName("SearchAllRevisions")]
        [Description("Search all documents revisions.")]
        public bool SearchAllRevisions
        {
            get { return _searchAllRevisions; }
            set { _searchAllRevisions = value; }
        }

        /// <summary>For CAQ return all appliactions fields 
        /// including non displayable.</summary>
        [XmlAttribute("nonDisplayableField")]
        [Category("AxQueryData"), AxDisplayName("nonDisplayableField")]
        [Description("For CAQ return all appliactions fields including non displayable.")]
        public bool IncludeNonDisplayableFields
        {
            get { return _includeNonDisplayableFields; }
            set { _includeNonDisplayableFields = value; }
        }

        ///<summary>Query criteria for full text search</summary>
        [XmlElement("ftdata")]
        [TypeConverter(typeof(ExpandableObjectConverter))]
        [Category("AxQueryData"), AxDisplayName("FTQuery")]
        [Description("Query criteria for full text search.")]
        public AxFullTextQueryData FTQuery
        {
            get { return _ftQuery; }
            set { _ftQuery = value; }
        }

        /// <summary>
        /// A collection of AxFieldValue objects that contain criteria 
        /// for querying documents.
        /// </summary>
        [XmlIgnore]
        [TypeConverter(typeof(ExpandableObjectConverter))]
        [Category("AxQueryData"), AxDisplayName("FieldValues")]
        [Description("A collection of AxFieldValue objects that contain criteria for querying documents.")]
        public AxFieldValueCollection FieldValues
        {
            get
            {
                // Each get rebuilds _fields from the non-null entries of Fields, so repeated reads
                // after deserialization give the same items once each.
                _fields.Clear();
                // Null entries are skipped. For example, if Fields holds [a, null, b], FieldValues
                // returns a collection with a and b.
                for (int j = 0; j < Fields.Count; j++)
                {
                    // An entry that is not an AxFieldValue throws InvalidCastException here, so
                    // only AxFieldValue objects should be added to Fields directly.
                    AxFieldValue fv = (AxFieldValue)Fields[j];
                    if (fv != null)
                        _fields.Add(fv);
                }

                return _fields;
            }

            set 
            { 
                // The value must not be null: the foreach below would throw, and _fields would
                // already hold null at that point.
                _fields = value;
                
                // Aggregate static and dynamic arrays before serialization
                Fields.Clear();
                // Every item, including a null one, is copied into Fields, but a later read drops
                // the nulls again. Each item is cast to AxFieldValue during the loop.
                foreach (AxFieldValue item in value)
                    Fields.Add(item);
            }
        }

        /// <summary>
        /// A list of AxFieldValue objects that contain criteria 
        /// for querying ODMA sub-system
        /// </summary>
        [XmlIgnore]
        [TypeConverter(typeof(ExpandableObjectConverter))]
        [Category("AxQueryData"), AxDisplayName("ODMAFieldValues")]
        [Description("A list of AxFieldValue objects that contain criteria for querying ODMA sub-system.")]
        public AxFieldValueCollection ODMAFieldValues
        {
            get
            {
                // Same behaviour as FieldValues: each read rebuilds the collection from ODMAFields.
                _odmaFields.Clear();
                // Nulls are dropped here in the same way as for Fields. A non-AxFieldValue entry
                // fails the cast on the next line.
                for (int j = 0; j < ODMAFields.Count; j++)
                {
                    AxFieldValue fv = (AxFieldValue)ODMAFields[j];
                    if (fv != null)
                        _odmaFields.Add(fv);
                }

                return _odmaFields;
            }
            set 
            {
                // As with FieldValues, a null value is not allowed, because the copy loop iterates
                // over it.
                _odmaFields = value;
                // Aggregate static and dynamic arrays before serialization
                ODMAFields.Clear();
                foreach (AxFieldValue item in value)
                    ODMAFields.Add(item);
            }
        }

        /// <summary>A collection of AxAppFields objects that contain the 
        /// criteria for performing Cross Application Queries.
        ///</summary>
        [XmlArray("CAQFields")]
        [XmlArrayItem("CAQField", typeof(AxCAQField))]
        [TypeConverter(typeof(ExpandableObjectConverter))]
        [Category("AxQueryData"), AxDisplayName("CAQFields")]
        [Description("A collection of AxAppFields objects that contain the criteria for performing Cross Application Queries.")]
        public AxCAQFieldCollection CAQFields
        {
            // Unlike the field criteria, this collection is serialized directly through XmlArray,
            // so no copy is kept and a value assigned here is written as is.
            get { return _CAQFields; }
            set { _CAQFields = value; }
        }
		#endregion
	}
}
