using System;
using System.Xml;
using System.Xml.Serialization;
using System.Collections;

namespace TelroRen.Services.TransferObjects
{
    [XmlInclude(typeof(AxSearchResultItem))]
    [XmlInclude(typeof(AxUserSessionResultItem))]
    [XmlInclude(typeof(AxDocumentIndex))]
    [XmlInclude(typeof(AxCheckoutDocumentResultItem))]
    [XmlInclude(typeof(AxLockResultItem))]
    public partial class AxQueryResultItem
    {
    }

    /// <summary>
    /// Describes a column of query results.
    /// </summary>
    [Serializable]
    [XmlRoot("Column", Namespace="http://www.vendor.example/ax")]
    public class AxQueryColumn : XmlSerializable
    {
        [XmlAttribute("type")]
        public AXTypes.QueryColumnType     Type;

        [XmlAttribute("attrid")]
        public string                       AttributeId;


        [XmlAttribute("name")]
        public string          DisplayName;

        [XmlAttribute("sortable")]
        public bool             Sortable;

        [XmlAttribute("caption")]
        public string          Caption;

        /// <summary>
        /// A fresh GUID is assigned on every construction, so columns built in code never share an
        /// ID, while deserialized columns take the ID from the XML.
        /// </summary>
        [XmlAttribute("id")]
        public string          ID = Guid.NewGuid().ToString();

        /// <summary>
        /// -1 marks a column with no field and no position set; GetColumnByFieldId(-1) returns the
        /// first such column.
        /// </summary>
        [XmlAttribute("fieldid")]
        public int              FieldID = -1;

        [XmlAttribute("order")]
        public int              ColumnPosition = -1;

        [XmlAttribute("visible")]
        public bool             Visible = true;

        [XmlAttribute("sortorder")]
        public AXTypes.SortOrder  SortOrder = AXTypes.SortOrder.None;
    }

    /// <summary>
    /// This struct is designed to store results for performing a query within AX Services.
    /// </summary>
    [Serializable]
    [XmlRoot("QueryResults", Namespace="http://www.vendor.example/ax")]
	public class AxQueryResults : AxAttributeCollection
	{
		#region Public properties
        /// <summary>Holds the number of returned records.</summary>
        [XmlAttribute("count")]
        public int Count;

        /// <summary>Holds the total matching records in the data source.</summary>
        [XmlAttribute("total")]
        public int Total;

        /// <summary>Holds the total matching records in the repository.</summary>
        [XmlAttribute("totalInRep")]
        public int TotalInRepository;

        /// <summary>Holds the start position.</summary>
        [XmlAttribute("startpos")]
        public int StartPosition;

        /// <summary>Name of a data source returning these results.</summary>
        [XmlAttribute("dataSource")]
        public string DataSource;

        /// <summary>Provider type.</summary>
        [XmlAttribute("provider")]
        public AXTypes.DataProvider Provider;

        /// <summary>Was the query a simple query or a sub-query?</summary>
        [XmlAttribute("queryType")]
        public AXTypes.QueryType   QueryType;

        /// <summary>Is this result is part of a Full text query?</summary>
        [XmlAttribute("ft")]
        public bool                IsFullText;

        /// <summary>Application id.</summary>
        [XmlAttribute("appId")]
        public short            AppId;

        /// <summary>Collection of columns in the query.</summary>
        [XmlArray("Columns")] [XmlArrayItem("Column", typeof(AxQueryColumn))]
        public ArrayList Columns = new ArrayList();

        /// <summary>Contained results.</summary>
        [XmlArray("Rows")][XmlArrayItem("Row", typeof(AxQueryResultItem))]
        public ArrayList Results = new ArrayList();
		#endregion

        ///<summary>Default public constructor.</summary>
        public AxQueryResults()
        {
            Count = 0;
            Total = 0;
            TotalInRepository = 0;
            StartPosition = 0;
        }

        ///<summary>Constructor that initialize the data members with arguments given.</summary>
        public AxQueryResults(ArrayList results, int totalMatchedRecords)
        {
            // The list is used as given, not copied, and Count is a snapshot taken now; it is not
            // updated if the list changes later. A null argument throws.
            Results = results;
            Count = results.Count;
            Total = totalMatchedRecords;
            TotalInRepository = Total;
            StartPosition = 0;
        }

        /// <summary>
        /// Returns the column in the query columns collection which matches the column ID passed as a parameter.
        /// </summary>
        /// <param name="id">Column ID.</param>
        public AxQueryColumn GetColumn(string id)
        {
            // Returns the first match in column order. An entry in Columns that is not an
            // AxQueryColumn throws InvalidCastException.
            foreach(AxQueryColumn column in this.Columns)
            {
                if (column.ID == id)
                    return column;
            }
            return null;
        }

        /// <summary>
        /// Returns the column in the query columns collection which matches the field ID passed as a parameter.
        /// </summary>
        /// <param name="id">Field ID.</param>
        public AxQueryColumn GetColumnByFieldId(int id)
        {
            foreach(AxQueryColumn column in this.Columns)
            {
                if (column.FieldID == id)
                    return column;
            }
            return null;
        }

        /// <summary>
        /// Returns the results item which matches the results item ID passed as a parameter.
        /// </summary>
        /// <param name="id">Results item ID.</param>
        public AxQueryResultItem GetResultItem(int id)
        {
            // Returns the first row with this ID, so duplicate IDs hide the later rows.
            foreach (AxQueryResultItem resultItem in this.Results)
            {
                if (resultItem.ID == id)
                    return resultItem;
            }
            return null;
        }

        /// <summary>
        /// Returns the Query Column which matches the Column DisplayName passed as a parameter.
        /// </summary>
        /// <param name="name">Column DisplayName.</param>
        public AxQueryColumn GetColumnByDisplayName(string name)
        {
            foreach(AxQueryColumn column in this.Columns)
            {
                // Case-insensitive match using current-culture ToUpper. A column with a null
                // DisplayName, or a null name argument, throws NullReferenceException.
                if (column.DisplayName.ToUpper() == name.ToUpper())
                    return column;
            }
            return null;
        }
    }

    /// <summary>
    /// Array of revision history items.
    /// </summary>
    [Serializable]
    [XmlRoot("AxRevisionHistoryArray", Namespace="http://www.vendor.example/ax")]
    public class AxRevisionHistoryArray : XmlSerializable
    {
        ///<summary>Items - a System.Collections.ArrayList</summary>
        [XmlElement(typeof(AxRevisionHistory), ElementName="AxDocRev")]
        public ArrayList Items;
	
        ///<summary>Contructor.</summary>
        public AxRevisionHistoryArray()
        {
            Items = new ArrayList();
        }

        ///<summary>Construct array fron a given collection.</summary>
        public AxRevisionHistoryArray(ArrayList arr)
        {
            // The items are copied into a new list, so later changes to arr do not affect this
            // array. A null arr throws.
            Items = new ArrayList();
            Items.AddRange(arr);
        }
    }
}
