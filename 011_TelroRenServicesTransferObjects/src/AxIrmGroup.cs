using System;
using System.Xml.Serialization;
using System.ComponentModel;

namespace TelroRen.Services.TransferObjects
{
	/// <summary>
	/// Summary description for AxIRMGroup.
	/// </summary>
	[
	Serializable, 
	XmlRoot("AxIrmGroup", Namespace="http://schemas.example/ax")
	]
	public class AxIrmGroup : XmlSerializable
	{
		///<summary>Default constructor for an IRM group.</summary>
		public AxIrmGroup()
		{
		}

		/// <summary>Constructor for an IRM group.</summary>
		/// <param name="groupName">Name of the group.</param>
		/// <param name="groupType">Type of IRM group.</param>
		public AxIrmGroup(string groupName, AxIrmGroupType groupType)
		{
			GroupName = groupName;
			// Writes the field directly. This has the same effect as the GroupType setter.
			this._groupType = groupType;
		}

		#region Property Declarations
		
		/// <summary>Name of the group.</summary>
		[
		XmlAttribute("GroupName"), 
		AxDisplayName("GroupName"),
		Description("GroupName."),
		Category("AxIrmGroup")
		]
		public string	GroupName	
		{
			get
			{
				// Null is replaced by an empty string, so the getter never returns null. The
				// serializer then writes GroupName="" instead of leaving the attribute out.
				if(this._groupName == null)
					this._groupName = string.Empty;
				return this._groupName;
			}
			set	
			{
				this._groupName	= value;
			}
		}

		/// <summary>
		/// Type of IRM user group, can be one of Everyone, SharedSecretUsers and Include_GroupMembers.
		/// </summary>
		[XmlAttribute("GroupType")]
		public AxIrmGroupType	GroupType	
		{
			get
			{
				// The default is SharedSecretUsers (0) when no type was given.
				return this._groupType;
			}
			set	
			{
				this._groupType	= value;
			}
		}

		/// <summary>The IRM group members of this group.</summary>
		public AxIrmIdentityCollection	GroupMembers
		{
			get
			{
				// Created on first read, so reading GroupMembers never yields null. Reading it
				// also changes the object's state.
				if(this._groupMembers == null)
					this._groupMembers = new AxIrmIdentityCollection();
				
				return this._groupMembers;
			}
			set	
			{
				this._groupMembers	= value;
			}
		}

		#endregion

		#region Public Enums
		/// <summary>
		/// Enumeration of IRM user groups, can be one of Everyone, SharedSecretUsers and Include_GroupMembers.
		/// </summary>
		public enum AxIrmGroupType : short
		{
			/// <summary>Users with knowledge of the shared secret.</summary>
			[XmlEnum("0")]SharedSecretUsers = 0,
			/// <summary>Everyone.</summary>
			[XmlEnum("1")]Everyone = 1,
			/// <summary>Members of this group</summary>
			[XmlEnum("2")]Include_GroupMembers = 2,
		}

		#endregion

		#region Private Fields
		private string _groupName;
		private AxIrmGroupType _groupType;
		private AxIrmIdentityCollection	_groupMembers = null;
		#endregion
	}
}
