/*
 * Committee member business object that adds display properties and committee rules on top of a
 * generated base class. Validate first fills in defaults: voting status and representing customer
 * from the committee structure, the member's primary address, and an employer-based representing
 * customer. It then runs base validation and a series of checks, and records a system activity on
 * the member customer when the member is newly added. Most private helpers look up the committee
 * structure current at BeginDate and then match its details by PositionCode, and often
 * VotingStatusCode too. Because of this, the defaulting steps must run before the checks that read
 * those fields.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;

using TIMSS.Enumerations;
using TIMSS.SqlObjects;

using Milerel.Logging;

using Milerel.API.Core;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.CustomerInfo;
using Validation = Milerel.API.Core.Validation;

namespace Milerel.API.Base.CommitteeInfo  
{
	/// <summary>
	/// Serializable, so the SerializationInfo constructor below is needed for deserialization.
	/// Every constructor only forwards to the generated base.
	/// </summary>
	[Serializable ] 
	public class CommitteeMember : Milerel.API.Generated.CommitteeInfo.CommitteeMember
	{
		public CommitteeMember(SerializationInfo info, StreamingContext context) : base(info, context){}
		public CommitteeMember() : base() {}
		public CommitteeMember(BusinessObjectCollection Container) : base(Container) {}
		public CommitteeMember(BusinessObjectCollection Container, System.Data.DataRow Row) : base(Container, Row) {}
		public CommitteeMember(Schema Schema) : base(Schema) {}
		/// <summary>
		/// Returns an empty string rather than null when the represented customer cannot be
		/// resolved, so callers can bind or concatenate it directly.
		/// </summary>
		public override string RepresentingCustomerLabelName  
		{   
			get        
			{            
				if (RepresentedCustomer != null)
				{
					return RepresentedCustomer.LabelName;
				}
				else
				{
					return string.Empty;
				}
			}  
		}
		/// <summary>
		/// Each member-derived property below follows the same pattern: read from MemberCustomer,
		/// or return an empty string when that customer is not resolved.
		/// </summary>
		public override string CommitteeMemberLastFirstName  
		{   
			get        
			{            
				if (MemberCustomer != null)
				{
					return MemberCustomer.LastFirstName;
				}
				else
				{
					return string.Empty;
				}
			}  
		}
		public override string CommitteeMemberLabelName  
		{   
			get        
			{            
				if (MemberCustomer != null)
				{
					return MemberCustomer.LabelName;
				}
				else
				{
					return string.Empty;
				}
			}  
		}
		public override string CommitteeMemberPrimaryEmailAddress  
		{   
			get        
			{            
				if (MemberCustomer != null)
				{
					return MemberCustomer.PrimaryEmailAddress;
				}
				else
				{
					return string.Empty;
				}
			}  
		}
		public override string CommitteeMemberPrimaryPhone  
		{   
			get        
			{            
				if (MemberCustomer != null)
				{
					return MemberCustomer.PrimaryPhone;
				}
				else
				{
					return string.Empty;
				}
			}  
		}
		public override string CommitteeMemberPrimaryMobilePhone  
		{   
			get        
			{            
				if (MemberCustomer != null)
				{
					return MemberCustomer.PrimaryMobilePhone;
				}
				else
				{
					return string.Empty;
				}
			}  
		}
		/// <summary>
		/// Reads from MemberAddress rather than MemberCustomer, so it is empty when the address is
		/// not resolved even if the customer is.
		/// </summary>
		public override string CommitteeMemberPrimaryFormattedAddress  
		{   
			get        
			{            
				if (MemberAddress != null)
				{
					return MemberAddress.FormattedAddress;
				}
				else
				{
					return string.Empty;
				}
			}  
		}
		public override void Validate()
		{
			bool blnOrgUnitValid = false;
			string sOldRepMasterCust = string.Empty;
			int iOldRepSubCust = 0;
			// Must run first: it can set VotingStatusCode and RepresentingMasterCustomer, and the
			// structure lookups and the employer default below depend on those values.
			DefaultRepCustAndVotingStatus();
			DefaultPrimaryAddressForTheCommitteeMember();
			// Runs after the structure default, so a representing customer taken from the
			// structure leaves RepresentingMasterCustomer non-empty and blocks the employer
			// default.
			DefaultRepresentingCustomerForMember();

			base.Validate();

			// The cast throws if CommitteeCustomer is not the Base-layer type; IsCustomerActive is
			// read from that type.
			Milerel.API.Base.CustomerInfo.CommitteeCustomer customer = (Milerel.API.Base.CustomerInfo.CommitteeCustomer)this.CommitteeCustomer;
			
			// Only newly added members are checked against an inactive committee; existing
			// memberships of an inactive committee do not raise this issue.
			ValidationIssues.Assert(ObjectState == BusinessObjectState.Added && !customer.IsCustomerActive, new Validation.IssueBase("INACTIVE_COMMITTEE_ISSUE", this, "CommitteeCustomer"));

			// Customer id validation runs only for new objects or when either part of the id
			// changed, so unchanged rows skip the lookup.
			if ((IsNewObjectFlag || get_IsPropertyValueChanged("CommitteeMasterCustomer")) || get_IsPropertyValueChanged("CommitteeSubCustomer"))
			{
				CustomerValidatorAssert(this, "CommitteeMasterCustomer", "CommitteeSubCustomer", "Committee");
			}
			if ((IsNewObjectFlag || get_IsPropertyValueChanged("MemberMasterCustomer")) || get_IsPropertyValueChanged("MemberSubCustomer"))
			{
				CustomerValidatorAssert(this, "MemberMasterCustomer", "MemberSubCustomer", "Member");
			}

			// For new objects the originals stay "" and 0; the IsNewObjectFlag test below forces
			// validation anyway, so those defaults are never compared.
			if (!IsNewObjectFlag)
			{
				if (base.get_GetOriginalPropertyValue("RepresentingMasterCustomer") != null)
				{
					sOldRepMasterCust = base.get_GetOriginalPropertyValue("RepresentingMasterCustomer").ToString();
				}
				else
				{
					sOldRepMasterCust = string.Empty;
				}
				if (base.get_GetOriginalPropertyValue("RepresentingSubCustomer") != null)
				{
					iOldRepSubCust = Convert.ToInt32(base.get_GetOriginalPropertyValue("RepresentingSubCustomer"));
				}
				else
				{
					iOldRepSubCust = 0;
				}
			}
			// Example: original representing id "A"/0 and current "A"/1 differ in the sub id, so
			// the representing customer is validated again.
			if ((IsNewObjectFlag || !string.Equals(sOldRepMasterCust, RepresentingMasterCustomer)) || (iOldRepSubCust != RepresentingSubCustomer))
			{
				CustomerValidatorAssert(this, "RepresentingMasterCustomer", "RepresentingSubCustomer", "Representing Constituent");
			}

			// The org-unit rule passes by default; it fails only when a representing id is set,
			// the represented customer resolves, and its organization or unit differs from the
			// committee's. The & operator evaluates both comparisons.
			blnOrgUnitValid = true;
			if (RepresentingMasterCustomer.Length > 0)
			{
				if (RepresentedCustomer != null)
				{
					blnOrgUnitValid = (RepresentedCustomer.OrganizationId == customer.OrganizationId) &
					                  (RepresentedCustomer.OrganizationUnitId == customer.OrganizationUnitId);
				}
			}	
			ValidationIssues.Assert(!blnOrgUnitValid, new Validation.IssueBase("DIFFERENT_ORG_UNIT_ISSUE", this, "OrgUnit"));

			// An issue recorded by an earlier Validate call is removed once the dates become
			// valid; otherwise it is asserted again when the committee enforces its structure.
			string sCommErrKey = "";
			sCommErrKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey("COMMITTEE_STRUCTURE_ISSUE", this, "Date");
			bool blnMemValidForCommDates = IsMemberValidForCommitteeStructureDates();
			if (ValidationIssues.Contains(sCommErrKey) && blnMemValidForCommDates)
			{
				ValidationIssues.Remove(sCommErrKey);
			}
			else
			{
				ValidationIssues.Assert(customer.EnforceCommitteeStructureFlag && !blnMemValidForCommDates, new Validation.IssueBase("COMMITTEE_STRUCTURE_ISSUE", this, "Date"));
			}

			// DateTime.MinValue marks an open-ended term, so the order check applies only when an
			// end date is set.
			ValidationIssues.Assert(EndDate != DateTime.MinValue && EndDate < BeginDate, new Validation.IssueBase("COMMITTEE_INVALID_DATES_ISSUE", this, "EndDate"));

			ValidationIssues.Assert(!AreNumberOfMembersByPositionCorrect(), new Validation.IssueBase("CANNOT_ADD_MEMBER_TO_COMMITTEE_ISSUE", this, "PositionCode"));

			ValidationIssues.Assert(IsCommitteeMemberAlreadyExist(), new Validation.IssueBase("DUPLICATE_COMMITTEE_MEMBER_ISSUE", this, "Duplicate"));

			// The Find on CommitteeMemberId keeps repeated Validate calls on the same added member
			// from creating a second activity.
			if (ObjectState == BusinessObjectState.Added && MemberCustomer != null)
			{
				Milerel.API.Generated.CustomerInfo.SystemActivity  oCommMemAct = 
					MemberCustomer.SystemActivities.Find(x => x.CommitteeMemberId == CommitteeMemberId);
				if (oCommMemAct != null)
				{
					// Skip if Sys Activity has already been created. No need to do it again.
				}
				else
				{
					Milerel.API.Generated.CustomerInfo.SystemActivity oCommMemActN = MemberCustomer.SystemActivities.Add();
					oCommMemActN.MasterCustomerId = this.MemberMasterCustomer;
					oCommMemActN.SubCustomerId = this.MemberSubCustomer;
					oCommMemActN.OrganizationId = MemberCustomer.OrganizationId;
					oCommMemActN.OrganizationUnitId = MemberCustomer.OrganizationUnitId;
					oCommMemActN.Subsystem = "COM";
					// Only the date part of the server time is stored.
					oCommMemActN.ActivityDate = Milerel.Global.App.ServerDateTime.Date;
					oCommMemActN.ActivityCode = "COMMITTEE";
					oCommMemActN.ActivityText = "Committee Membership";
					oCommMemActN.ResolvedFlag = true;
					oCommMemActN.DetailDisplayFlag = false;
					oCommMemActN.ReferenceMasterCustomer = this.CommitteeMasterCustomer;
					oCommMemActN.ReferenceSubCustomer = this.CommitteeSubCustomer;
					Milerel.API.Generated.DatabaseInfo.Functions.TableValued.GetPrimaryEmployerOutput oEmployers = 
						Milerel.API.Base.CustomerInfo.ActivitiesCommon.HelperObject.GetPrimaryEmployerInformation(MemberCustomer.BusinessContext, MemberCustomer.MasterCustomerId, MemberCustomer.SubCustomerId, MemberCustomer.RecordType);
					// Employer fields are left unset when the member has no primary employer row.
					if (oEmployers != null)
					{
						oCommMemActN.EmployerMasterCustomer = oEmployers.MasterCustomerId;
						oCommMemActN.EmployerSubCustomer = oEmployers.SubcustomerId;
					}
					oCommMemActN.CustomerClassCode = MemberCustomer.CustomerClassCode;
					oCommMemActN.CustomerStatusCode = MemberCustomer.CustomerStatusCode;

					oCommMemActN.CommitteeMemberId = CommitteeMemberId;
					oCommMemActN.CommitteePositionCode = PositionCode;
					oCommMemActN.CommitteePositionSubCode = PositionSubcode;
					oCommMemActN.CommitteeTermBeginDate = BeginDate;
					oCommMemActN.CommitteeTermEndDate = EndDate;
					oCommMemActN.RepresentingMasterCustomer = RepresentingMasterCustomer;
					oCommMemActN.RepresentingSubCustomer = RepresentingSubCustomer;
				}
			}

			// The source-committee rule applies only to newly added members, and only when the
			// committee enforces its structure.
			if(ObjectState == BusinessObjectState.Added)
			{
				ValidationIssues.Assert(customer.EnforceCommitteeStructureFlag && !IsCommitteeMemberValid(), new Validation.IssueBase("COMMITTEE_MEMBER_SOURCE_COMMITTEE_MEMBER_ISSUE", this, "SourceCommittee"));
			}
			
			
		}
		/// <summary>
		/// Returns false without a query unless the object is new or a committee, member, position
		/// or date field changed. Otherwise it runs CommitteeMemberExist and reads the first
		/// table's first row, column index 1; the value 1 means a duplicate. A failed query or
		/// empty result counts as no duplicate.
		/// </summary>
		public override bool IsCommitteeMemberAlreadyExist()
		{
			StoredProcedureRequest Request = null;
			IQueryRequest rq = null;
			IQueryResult rs = null;
			bool blnResult = false;
			
			if (IsNewObjectFlag || get_IsPropertyValueChanged("CommitteeMasterCustomer") || get_IsPropertyValueChanged("CommitteeSubCustomer") || get_IsPropertyValueChanged("MemberMasterCustomer") || get_IsPropertyValueChanged("MemberSubCustomer") || get_IsPropertyValueChanged("PositionCode") || get_IsPropertyValueChanged("BeginDate") || get_IsPropertyValueChanged("EndDate"))
			{
				//Create a Stored Procedure Request for calling "CommitteeMemberExist" Procedure 
				Request = new StoredProcedureRequest("CommitteeMemberExist");
				Request.InvocationParameters.Add(new StoredProcedureParameterItem("pstrCommitteeMasterCustomer", CommitteeMasterCustomer, ParameterDirection.Input));
				// Sub customer ids are sent as strings.
				Request.InvocationParameters.Add(new StoredProcedureParameterItem("pstrCommitteeSubMasterCustomer", CommitteeSubCustomer.ToString(), ParameterDirection.Input));
				Request.InvocationParameters.Add(new StoredProcedureParameterItem("pstrMemberMasterCustomer", MemberMasterCustomer, ParameterDirection.Input));
				Request.InvocationParameters.Add(new StoredProcedureParameterItem("pstrMemberSubMasterCustomer", MemberSubCustomer.ToString(), ParameterDirection.Input));
				Request.InvocationParameters.Add(new StoredProcedureParameterItem("pstrPositionCode", PositionCode, ParameterDirection.Input));
				Request.InvocationParameters.Add(new StoredProcedureParameterItem("pdtBeginDate", BeginDate, ParameterDirection.Input));
				Request.InvocationParameters.Add(new StoredProcedureParameterItem("pdtEndDate", EndDate, ParameterDirection.Input));
				Request.InvocationParameters.Add(new StoredProcedureParameterItem("IsExist", "", ParameterDirection.Output));
				if(!IsNewObjectFlag)
				{
					// The member id is sent only for existing rows; new rows omit the parameter.
					Request.InvocationParameters.Add(new StoredProcedureParameterItem("pstrMemberId", CommitteeMemberId, ParameterDirection.Input));
				}
				//Populate request object and use Global Execute method to run procedure
				rq = new QueryRequest(Request);
				rs = Global.App.Execute(BusinessContext, rq);
				if(rs.Success)
				{
					if (rs.DataSet.Tables[0].Rows.Count > 0)
					{
						blnResult = Convert.ToInt32(rs.DataSet.Tables[0].Rows[0][1]) == 1; 
					}
				}
			}
			else
			{
				return blnResult;
			}
			return blnResult;
		}
		/// <summary>
		/// Returns true (capacity respected) when the committee does not enforce its structure, no
		/// structure is current, or the structure has no details. Otherwise it counts saved members
		/// of this committee with the same position and voting status whose terms overlap this one,
		/// adds matching new or changed members in the container, and fails when the sum exceeds
		/// the structure's NumberOfMembers for the position.
		/// </summary>
		private bool AreNumberOfMembersByPositionCorrect()
		{
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureMaster oCommStrMaster = null;
			Milerel.API.Generated.CommitteeInfo.CommitteeMembers oCommMems;
			Milerel.API.Generated.CommitteeInfo.CommitteeMember oCommMember = null;
			Int32 iDupCount = 0;
			ListDictionary oDup = new ListDictionary();
			Milerel.API.Generated.CustomerInfo.CommitteeCustomer customer = this.CommitteeCustomer;
			if (!customer.EnforceCommitteeStructureFlag)
			{
				return true;
			}

			oCommStrMaster = StructureMasters.GetCurrentCommitteeStructure(CommitteeMasterCustomer, CommitteeSubCustomer, BeginDate);
			if (oCommStrMaster == null)
			{
				return true;
			}

			// Loads all saved members of this committee from the store, filtered by both parts of
			// the committee id.
			oCommMems = (Milerel.API.Generated.CommitteeInfo.CommitteeMembers)GetCollection(NamespaceEnum.CommitteeInfo, "CommitteeMembers");
			oCommMems.Filter.Add("CommitteeMasterCustomer", CommitteeMasterCustomer);
			oCommMems.Filter.Add("CommitteeSubCustomer", CommitteeSubCustomer.ToString());
			oCommMems.Fill();

			// The body never reads the current detail, so every pass computes the same counts and
			// the first pass decides the result.
			foreach (BusinessObject oObject in oCommStrMaster.Details)
			{
				Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail oCommStrDef = (Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail)oObject;
				if (this.ObjectState == BusinessObjectState.Added || this.ObjectState == BusinessObjectState.Modified)
				{
					if ((this.Container != null) && (this.Container is Milerel.API.Generated.CommitteeInfo.CommitteeMembers))
					{
						List<Milerel.API.Generated.CommitteeInfo.CommitteeMember> oCommMemComp = 
							oCommMems.FindAll(x => x.PositionCode == this.PositionCode &&
												   x.VotingStatusCode == this.VotingStatusCode);
						if (oCommMemComp != null && oCommMemComp.Count > 0)
						{
							iDupCount = 0;
							foreach (Milerel.API.Generated.CommitteeInfo.CommitteeMember oCommMem in oCommMemComp)
							{
								oCommMember = oCommMem;
								if (oCommMember != null)
								{
									// Overlap test where MinValue means open-ended. Example: this
									// term starts day 10 with no end. A member running days 1–15
									// overlaps by the first clause; one running days 1–5 overlaps
									// by neither.
									if (((this.BeginDate >= oCommMember.BeginDate) && (oCommMember.EndDate == DateTime.MinValue || this.BeginDate <= oCommMember.EndDate))
									   || ((oCommMember.BeginDate >= this.BeginDate) && (this.EndDate == DateTime.MinValue || oCommMember.BeginDate <= this.EndDate)))	   
									{
										iDupCount ++;
									}
								}
							}	
						}
						oDup.Clear();
						// Example: limit 3 with 2 overlapping saved members and only this added
						// member in the container gives 3, which is not over 3 and passes; a
						// second added match gives 4 and fails. A position missing from the
						// structure gives a limit of 0.
						if (iDupCount + GetNumberOfNewCommitteeMembersInTheCurrentCollection(CommitteeMasterCustomer, CommitteeSubCustomer) > 
							GetNumberOfMembers(PositionCode, oCommStrMaster))
						{
							return false;
						}
					}
				}
			}
			return true;
		}
		/// <summary>
		/// Counts container entries for the given committee that overlap this term and share
		/// position and voting status. This object counts too when it sits in the container. The
		/// state test reads as Added, or Modified with PositionCode or VotingStatusCode changed,
		/// since &amp;&amp; binds tighter than ||.
		/// </summary>
		private int GetNumberOfNewCommitteeMembersInTheCurrentCollection(string pCommMastCust, int pCommSubCust)
		{
			int iIndex = 0;
			int iDupCount = 0;
			for (iIndex = 0; iIndex <= this.Container.Count - 1; iIndex++)
			{
				Milerel.API.Generated.CommitteeInfo.CommitteeMember oCommMem = (Milerel.API.Generated.CommitteeInfo.CommitteeMember)Container[iIndex];
				if ((oCommMem.CommitteeMasterCustomer == pCommMastCust &
					 oCommMem.CommitteeSubCustomer == pCommSubCust) &&
				    ((this.BeginDate >= oCommMem.BeginDate && (oCommMem.EndDate == DateTime.MinValue || this.BeginDate <= oCommMem.EndDate)) ||
				    (oCommMem.BeginDate >= this.BeginDate && (this.EndDate == DateTime.MinValue || oCommMem.BeginDate <= this.EndDate))) &&
					(String.Equals(this.PositionCode, oCommMem.PositionCode)) &&
					(String.Equals(this.VotingStatusCode, oCommMem.VotingStatusCode)))
				{
					if (Container[iIndex].ObjectState == BusinessObjectState.Added 
					   || Container[iIndex].ObjectState == BusinessObjectState.Modified && 
					     (Container[iIndex].get_IsPropertyValueChanged("PositionCode") ||
                          Container[iIndex].get_IsPropertyValueChanged("VotingStatusCode")))
					{
						iDupCount ++;
					}
				}
			}
			return iDupCount;
		}
		/// <summary>
		/// Returns NumberOfMembers of the first detail whose PositionCode matches, or 0 when none
		/// does.
		/// </summary>
		private Int64 GetNumberOfMembers(string Position, Milerel.API.Generated.CommitteeInfo.CommitteeStructureMaster oCommStrMaster)
		{
			foreach (BusinessObject oObject in oCommStrMaster.Details)
			{
				Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail oCommStrDef = (Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail)oObject;
				if (Position == oCommStrDef.PositionCode)
				{
					return oCommStrDef.NumberOfMembers;
				}
			}
			return 0;
		}
		/// <summary>
		/// Falls back to EndDate when no structure, no matching detail, or a non-numeric TermCode
		/// is found. Otherwise the term end is BeginDate plus TermCode months minus one day. For
		/// example, TermCode "12" with a begin on the 15th ends on the 14th twelve months later.
		/// </summary>
		private DateTime GetTermEndDate()
		{
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureMaster oCommStrMaster = null;
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail oCommStrDef = null;
			DateTime TermEndDate = EndDate;
			
			oCommStrMaster = StructureMasters.GetCurrentCommitteeStructure(CommitteeMasterCustomer, CommitteeSubCustomer, BeginDate);
			if (oCommStrMaster != null)
			{
				oCommStrDef = oCommStrMaster.Details.Find(x => x.PositionCode == this.PositionCode &&
															   x.VotingStatusCode == this.VotingStatusCode);
				if (oCommStrDef != null)
				{
					int iTermCode = 0;
					if (int.TryParse(oCommStrDef.TermCode, out iTermCode))
					{
						var currentDate = this.BeginDate;
						currentDate = currentDate.AddMonths(iTermCode);
						TermEndDate = currentDate.AddDays(-1);
					}
				}
			}
			return TermEndDate;
		}
		/// <summary>
		/// True unless the committee enforces its structure, a structure is current, and the code
		/// is absent from the cached COM/POSITION codes. The comparison is an exact, case-sensitive
		/// string match.
		/// </summary>
		private bool IsPositionCodeValid(string NewPositionCode)
		{
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureMaster oCommStrMaster = null;
			bool blnFindPosCode = true;
			
			Milerel.API.Generated.CustomerInfo.CommitteeCustomer customer = this.CommitteeCustomer;
			if (customer.EnforceCommitteeStructureFlag)
			{
				oCommStrMaster = StructureMasters.GetCurrentCommitteeStructure(CommitteeMasterCustomer, CommitteeSubCustomer, BeginDate);
				if (oCommStrMaster == null)
				{
					return true;
				}
				blnFindPosCode = CachedApplicationCode.GetCachedData(BusinessContext, "COM", "POSITION").
				                 Find(x => x.Code.ToString () == NewPositionCode) != null;
			}
			return blnFindPosCode;
		}
		/// <summary>
		/// True only when the query succeeds and returns at least one row for the code with
		/// subsystem COM, type POSITION and ACTIVE_FLAG "Y".
		/// </summary>
		private bool IsPositionCodeActive(string NewPositionCode)
		{
			bool blnPosCodeActive = false;

			ExistsRequest rq = null;
			IQueryResult rs = null;
			
			//Create an Exist Request for the APP_CODE table with filter set for retrieving 
			//active position codes
			rq = new ExistsRequest("APP_CODE");
			rq.Tables.Add("APP_CODE");
			rq.QueryParameters.Add("APP_CODE", "SUBSYSTEM", "SUBSYSTEM", "COM");
			rq.QueryParameters.Add("APP_CODE", "TYPE", "TYPE", "POSITION");
			rq.QueryParameters.Add("APP_CODE", "CODE", "CODE", NewPositionCode);
			rq.QueryParameters.Add("APP_CODE", "ACTIVE_FLAG", "ACTIVE_FLAG", "Y");
			
			//Use Global Execute method to run the request
			rs = Global.App.Execute(BusinessContext, rq);
			if(rs.Success)
			{
				blnPosCodeActive = rs.DataSet.Tables[0].Rows.Count > 0; 
			}
			return blnPosCodeActive;
		}
		/// <summary>
		/// Uses the first detail whose PositionCode matches. It copies the representing customer
		/// only when the detail has one, and always copies the voting status. With no structure or
		/// no match, nothing changes.
		/// </summary>
		private void DefaultRepCustAndVotingStatus()
		{
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureMaster oCommStrMaster = null;
			oCommStrMaster = StructureMasters.GetCurrentCommitteeStructure(CommitteeMasterCustomer, CommitteeSubCustomer, BeginDate);
			if (oCommStrMaster == null)
			{
				return;
			}
			else
			{
				foreach (BusinessObject oObject in oCommStrMaster.Details)
				{
					Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail oCommStrDef = (Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail)oObject;
					if(PositionCode == oCommStrDef.PositionCode)
					{
						if(!(String.IsNullOrEmpty(oCommStrDef.RepresentingMasterCustomer)))
						{
							RepresentingMasterCustomer = oCommStrDef.RepresentingMasterCustomer;
							RepresentingSubCustomer = oCommStrDef.RepresentingSubCustomer;
						}
						VotingStatusCode = oCommStrDef.VotingStatusCode;
						break;
					}
				}
			}
		}

		/// <summary>
		/// True when the structure is not enforced or none is current. False when no detail matches
		/// position and voting status, when BeginDate precedes the detail's BeginDate, or when
		/// TermCode is not an integer. Otherwise EndDate must reach BeginDate plus TermCode months
		/// minus one day; an open EndDate (MinValue) therefore fails.
		/// </summary>
		private bool IsMemberValidForCommitteeStructureDates()
		{
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureMaster oCommStrMaster = null;
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail oCommStrDef = null;
			int TermMonths = 0;
			bool blnRet = false;
			Milerel.API.Generated.CustomerInfo.CommitteeCustomer customer = this.CommitteeCustomer;
			if (customer.EnforceCommitteeStructureFlag)
            {
				oCommStrMaster = StructureMasters.GetCurrentCommitteeStructure(CommitteeMasterCustomer, CommitteeSubCustomer, BeginDate);
				if (oCommStrMaster == null)
				{
					return true;
				}
				oCommStrDef = oCommStrMaster.Details.Find(x => x.PositionCode == this.PositionCode &&
															  x.VotingStatusCode == this.VotingStatusCode);
				if (oCommStrDef == null)
				{
					return false;
				}	
				if (oCommStrDef.VotingStatusCode != VotingStatusCode)
				{
					blnRet = false;
				}
				else
				{
					if (this.BeginDate < oCommStrDef.BeginDate)
					{
						blnRet =  false;
					}
					else
					{
						if (Int32.TryParse(oCommStrDef.TermCode, out TermMonths))
						{
							var currentDate = this.BeginDate;
							currentDate = currentDate.AddMonths(TermMonths);
							blnRet = currentDate.AddDays(-1) <= this.EndDate;
						}
						else
						{
							blnRet = false;
						}
					}
				}
			}
			else
			{
				return true;
			}
			return blnRet;
		}
		private void DefaultPrimaryAddressForTheCommitteeMember()
		{
			// The previous address issue is removed first, so a member who now has a primary
			// address no longer carries it from an earlier Validate.
			ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("NO_GOOD_PRIMARY_ADDRESS_FOUND_ISSUE", this, "PrimaryAddress"));
			if (MemberMasterCustomer.Length > 0 && MemberCustomer != null)
			{
				ValidationIssues.Assert(MemberCustomer.PrimaryAddress == null, new Validation.IssueBase("NO_GOOD_PRIMARY_ADDRESS_FOUND_ISSUE", this, "PrimaryAddress", MemberCustomer.LabelName));
				if (MemberCustomer.PrimaryAddress != null)
				{
					MemberAddressId = MemberCustomer.PrimaryAddress.CustomerAddressId;
					MemberAddressTypeCode = MemberCustomer.PrimaryAddress.AddressTypeCode;
					// If the type code property is still empty after assignment, the raw
					// Member_address_type_code column of SourceRow is written with the primary
					// address type code.
					if (string.IsNullOrEmpty(MemberAddressTypeCode))
					{ 
						this.SourceRow["Member_address_type_code"] = MemberCustomer.PrimaryAddress.AddressTypeCode;
					}
				}
			}
		}
		
		/// <summary>
		/// Applies only when the COM_MBR_REPS_EMPLOYER_FLAG parameter is true, the object is new,
		/// no representing customer is set, and the member customer resolves. The representing
		/// customer is then the member's primary employer, when one exists.
		/// </summary>
		private void DefaultRepresentingCustomerForMember()
		{
			bool blnDefault = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<bool> ("COM", "COM_MBR_REPS_EMPLOYER_FLAG");
			if (blnDefault && IsNewObjectFlag && String.IsNullOrEmpty(RepresentingMasterCustomer) && MemberCustomer != null)
			{
				Milerel.API.Generated.DatabaseInfo.Functions.TableValued.GetPrimaryEmployerOutput oEmployers = 
					Milerel.API.Base.CustomerInfo.ActivitiesCommon.HelperObject.GetPrimaryEmployerInformation(MemberCustomer.BusinessContext, MemberCustomer.MasterCustomerId, MemberCustomer.SubCustomerId, MemberCustomer.RecordType);
				if (oEmployers != null)
				{
					RepresentingMasterCustomer = oEmployers.MasterCustomerId;
					RepresentingSubCustomer = oEmployers.SubcustomerId;
				}
			}
		}
		
		/// <summary>
		/// True when the structure is not enforced, none is current, or the matching detail has no
		/// source committee. False when no detail matches or the source committee's member list is
		/// null. Otherwise the member must also belong to the source committee, with
		/// SourcePositionCode and the detail's voting status when a source position is set.
		/// </summary>
		private bool IsCommitteeMemberValid()
		{
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureMaster oCommStrMaster = null;
			Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail oCommStrDef = null;
			Milerel.API.Generated.CommitteeInfo.CommitteeMember oCommMem = null;
			bool blnRet = true;

			Milerel.API.Generated.CustomerInfo.CommitteeCustomer customer = this.CommitteeCustomer;
			if (customer.EnforceCommitteeStructureFlag)
            {
				oCommStrMaster = StructureMasters.GetCurrentCommitteeStructure(CommitteeMasterCustomer, CommitteeSubCustomer, BeginDate);
				if (oCommStrMaster == null)
				{
					return true;
				}
				oCommStrDef = oCommStrMaster.Details.Find(x => x.PositionCode == this.PositionCode &&
															   x.VotingStatusCode == this.VotingStatusCode);
				if (oCommStrDef == null)
				{
					return false;
				}	
				if (oCommStrDef.SourceCommitteeCustomer == null)
				{
					return true;
				}
				if (oCommStrDef.SourceCommitteeCustomer != null && 
				    oCommStrDef.SourceCommitteeCustomer.CommitteeMembers == null)
				{
					return false;
				}
				if (oCommStrDef.SourceCommitteeCustomer != null && 
				    oCommStrDef.SourceCommitteeCustomer.CommitteeMembers != null)
				{
					if (!String.IsNullOrEmpty(oCommStrDef.SourcePositionCode))
					{
						oCommMem = oCommStrDef.SourceCommitteeCustomer.CommitteeMembers.Find(x => x.MemberMasterCustomer == this.MemberMasterCustomer && 
							                                                                 x.MemberSubCustomer == this.MemberSubCustomer &&
																							 x.PositionCode == oCommStrDef.SourcePositionCode &&
																								x.VotingStatusCode == oCommStrDef.VotingStatusCode);
					}
					else
					{
						oCommMem = oCommStrDef.SourceCommitteeCustomer.CommitteeMembers.Find(x => x.MemberMasterCustomer == this.MemberMasterCustomer && 
							                                                                 x.MemberSubCustomer == this.MemberSubCustomer);
					}
					return oCommMem != null;
				}
			}
			return blnRet;
		}

		/// <summary>
		/// Delegates to the shared customer helper; every call in this class passes
		/// committee-specific field and property names in place of the defaults.
		/// </summary>
		private static void CustomerValidatorAssert(BusinessObject BusinessObject, string MasterCustomerIDFieldName = "MasterCustomerId", string SubCustomerIDFieldName = "SubCustomerId", string PropertyName = "Customer")
		{
			Milerel.API.Base.CustomerInfo.CustomerCommon.HelperObject.CustomerValidatorAssert(BusinessObject, MasterCustomerIDFieldName, SubCustomerIDFieldName, PropertyName);
		}

		private static readonly Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Base");  
	}
}
