/*
 * Turns a search object's parameter list into one SQL Server SELECT statement, or a row count of
 * it, for the target schema. BuildQuery first changes Parameters by adding or overwriting hidden
 * filters for organization context, authorized organizations, segmentation and customer activity
 * codes. It then walks the parameters in order to build the column list, the WHERE text and the
 * sort keys, and lets BuildQueryFromClause add joins that the finished text refers to. Paging,
 * AdditionalSQLFilter and UnionSQLFilter are applied last, and ConstructSQLString assembles the
 * pieces. The filter steps must run before the parameter loop, and join detection must run after
 * the WHERE text exists, because joins are found by scanning that text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.IO;
using TIMSS;
using Enumerations = TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.UserManagement;
using Milerel.Common.Core;
using Milerel.Logging;
using Milerel.API.Generated;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;
using MilerelUser = Milerel.UserManagement.UserContext;

namespace Milerel.API.Base
{
	/// <summary>
	/// Overrides BuildQuery of the core search object. Apart from the constructors, every other
	/// member here is a helper reached from BuildQuery. Parameters, Joins, JoinAliases,
	/// UnionSQLFilter, ResultColumns and the paging settings all come from the base class.
	/// </summary>
	public class SearchObject : Milerel.API.Core.SearchObject 
	{
		#region Private Data Members
		/// <summary>
		/// Static, so one logger is shared by all instances.
		/// </summary>
		private static Logger _logger = LogManager.GetCurrentClassLogger();
		#endregion

		#region "Constructors/Destructors"
		//
		// Summary:
		//     Default Constructor
		public SearchObject(string UserId, string OrgId, string OrgUnitId) : 
				base( UserId, OrgId, OrgUnitId)
			{
			}

		//
		// Summary:
		//     Default Constructor
		public SearchObject(string UserId, string OrgId, string OrgUnitId, bool IsLegacyMode) :
				base( UserId, OrgId, OrgUnitId, IsLegacyMode)
			{
			}
		#endregion

		

		#region Public Methods

		public override string BuildQuery(bool doCount)
		{
			// Logs through the business context before any query text is built.
			_logger.Debug(this.BusinessContext,string.Format("Executing BuildQuery with param doCount : {0}", doCount.ToString()));
			StringBuilder fromClause = new StringBuilder();

			// Despite its name, this collects the SELECT column list; it is passed as selectClause
			// to BuildQueryFromClause and ConstructSQLString.
			StringBuilder outerJoinClause = new StringBuilder();

			StringBuilder whereClause = new StringBuilder();

			StringBuilder orderByClause = new StringBuilder();
			// aliases holds every column alias already emitted, while propertyAliases holds
			// "PropertyName|alias" pairs, so AddParameterToSelectClause can tell a repeat of the
			// same property from a clash with a different one.
			Hashtable aliases = new Hashtable();
			Hashtable propertyAliases = new Hashtable();

			// Keys of parameters that legacy mode has already folded into an OR group, so the main
			// loop does not emit them a second time.
			Hashtable usedPropertyNames = new Hashtable();

			// Scratch buffer that AddParameterToWhereClause clears and refills for each parameter.
			StringBuilder statementsForWhereClause = new StringBuilder();
			// Each entry is the sort order padded to 10 digits, followed by the ORDER BY
			// expression, so sorting the strings sorts by SortOrder. For example, order 2 on
			// T.NAME descending becomes "0000000002T.NAME DESC".
			ArrayList sortParameters = new ArrayList();

			string joinWhereClause = string.Empty;

            // Either the raw organization/unit condition is built here, or, when context is
            // ignored, org and org-unit searches get a user-authorization parameter instead.
            if (!IgnoreContext)
            {
                joinWhereClause = this.BuildQueryApplyContext();
            }
            else
            {
                this.BuildQueryAuthorizedOrganizations();
            }

			////Enforce Segmentation
            if (!IgnoreSegmentation)
            {
                // Segmentation and the activity filter only add or change entries in Parameters,
                // which the loop below turns into SQL.
                this.BuildQueryEnforceSegmentation();
            }
			//Enforce Activity Pseudo-Security
			this.BuildCustomerActivityFilter();
            
            // Indexed loop because AddParameterToWhereClause looks ahead from currentParameter for
            // later parameters on the same property.
            for (int currentParameter = 0; currentParameter <= this.Parameters.Count - 1; currentParameter++)
			{
				SearchProperty parameter = this.Parameters[currentParameter];
				// A group operand adds only the text from GetExpressionOperatorString and no
				// column expression.
				if (parameter.IsGroupOperand)
				{
					whereClause.Append(parameter.GetExpressionOperatorString());

				}
				else
				{
					// Columns are listed when SelectAllColumns is off or when counting, and only
					// for parameters that are shown, sorted, or part of the key. Otherwise the
					// list stays empty and "*" is selected.
					if ((this.SelectAllColumns == false || doCount ==true) && ( ( parameter.ShowInResults == true || parameter.SortOrder > 0 )  || parameter.PropertyInfo.KeyPosition > 0))
					{
						this.AddParameterToSelectClause(parameter, outerJoinClause, propertyAliases, aliases);
					}

					// Check first to see if we auto added OrganizationId or OrganizationUnitId
					if (!IgnoreContext)
                    {
                        //Branch context: If parameter is auto-added and it is OrgId or OrgUnitId then set it from the business context
                        if (parameter.AutoAdded && parameter.PropertyName == "OrganizationId" && string.IsNullOrEmpty(parameter.Value) && !string.IsNullOrEmpty(this.Target.BusinessContext.OrgId))
                        {
                            // Fills an auto-added org filter only when it is blank and the context
                            // has a value, so a value set by the caller is kept.
                            parameter.Value = this.Target.BusinessContext.OrgId;
                        }
                        else if (parameter.AutoAdded && parameter.PropertyName == "OrganizationUnitId" && string.IsNullOrEmpty(parameter.Value) && !string.IsNullOrEmpty(this.Target.BusinessContext.OrgUnitId))
                        {
                            parameter.Value = this.Target.BusinessContext.OrgUnitId;
                        }
					}

					// Needs UseInQuery and a non-empty value. A key already consumed by an OR
					// group is skipped, except for the range operators, so a pair such as >= X and
					// <= Y each adds its own bound. IsNull parameters carry an empty value and so
					// never pass this test directly.
					if (parameter.UseInQuery == true && !(string.IsNullOrEmpty(parameter.Value)) && (!usedPropertyNames.ContainsKey(parameter.Key) || this.IsCompoundOperator(parameter.Operator)))
					{
						this.AddParameterToWhereClause(parameter, statementsForWhereClause, whereClause, usedPropertyNames, currentParameter);
					}
					if (!doCount && parameter.SortOrder > 0)
					{
						sortParameters.Add(parameter.SortOrder.ToString().PadLeft(10,char.Parse("0")) + this.GetOrderByExpression(parameter));
					}
				}
            }
			// Wraps the two parts so the context condition binds to the whole user filter. For
			// example, "T.ORG_ID = 'O1'" and "T.A = 'x' OR T.B = 'y'" become "(T.ORG_ID = 'O1')
			// AND (T.A = 'x' OR T.B = 'y')".
			if (!String.IsNullOrEmpty(joinWhereClause))
			{
				if (whereClause.Length > 0)
				{
					whereClause.Insert(0, "(" + joinWhereClause + ") AND (");
					whereClause.Append(")");
				}
				else
				{
					whereClause.Append(joinWhereClause);
				}
			}
			// Must follow the WHERE and select text, because joins are chosen by scanning that
			// text for "alias." references. It fills fromClause and returns the joins' conditions
			// joined with AND.
			string joinFromClause = this.BuildQueryFromClause(fromClause, whereClause.ToString(), outerJoinClause.ToString());
			if(!string.IsNullOrEmpty(joinFromClause))
			{
				if (whereClause.Length > 0)
				{
					whereClause.Insert(0, "(");
					whereClause.Append(") AND (" + joinFromClause + ")");
				}
				else
				{
					whereClause.Append(joinFromClause);
				}

			}

			// A count ignores ordering and paging entirely.
			if (! doCount)
			{
				if (sortParameters.Count > 0)
				{
					// Equal SortOrder values fall back to comparing the expression text.
					sortParameters.Sort();
					for (int currentParameter = 0; currentParameter <= sortParameters.Count - 1; currentParameter++)
					{
						if (orderByClause.Length > 0)
						{
							orderByClause.Append(", ");
						}
						// Removes the 10-character sort prefix and keeps only the expression.
						orderByClause.Append(sortParameters[currentParameter].ToString().Substring(10));
					}
				}
				else //sort by primary key(s)
				{
					// Without explicit sort parameters, primary-key ordering is added only when
					// paging, since SQL Server accepts OFFSET/FETCH only after an ORDER BY.
					if (this.UsePagination)
					{
						foreach (Milerel.API.Core.PropertyInfo pi in this.Target.Schema.PrimaryKey)
						{
							if (orderByClause.Length > 0)
							{
								orderByClause.Append(", ");
							}
							// Keys that are not ValuePropertyInfo add nothing to the order list.
							if (pi is ValuePropertyInfo)
							{
								// Without union filters, the key is qualified by its table name.
								// With union filters, the key is ordered by the caption of the
								// parameter mapped to the same table and column, which is its
								// select alias. If no parameter matches, that key adds nothing.
								if (this.UnionSQLFilter.Count < 1)
								{
									orderByClause.AppendLine(string.Format("{0}.{1} {2}", ((ValuePropertyInfo)pi).Schema.TableName, ((ValuePropertyInfo)pi).ColumnName, "Asc"));

								}
								else
								{
									for (int currentParameter = 0; currentParameter <= this.Parameters.Count - 1; currentParameter++)
									{
										SearchProperty parameter = this.Parameters[currentParameter];
										if (parameter.PropertyInfo != null && parameter.PropertyInfo != null && parameter.PropertyInfo.Schema.TableName == ((ValuePropertyInfo)pi).Schema.TableName && parameter.PropertyInfo.ColumnName == ((ValuePropertyInfo)pi).ColumnName)
										{
											orderByClause.AppendLine(string.Format("{0} {1}", parameter.Caption, "Asc"));
											break;
										}

									}
								}
								
							}
						}
					}
				}

				// Paging uses OFFSET (PageNumber - 1) * RowsPerPage. For example, page 3 with 25
				// rows gives "Offset 50 Rows Fetch Next 25 Rows Only", and page 1 gives offset 0.
				// Nothing is added when there is no ORDER BY.
				if (this.UsePagination && orderByClause.Length > 0)
				{
					if (this.PageNumber == 1)
					{
						orderByClause.AppendLine(string.Format(" Offset {0} Rows Fetch Next {1} Rows Only", (this.PageNumber - 1).ToString(), this.RowsPerPage.ToString()));
					}
					else
					{
						orderByClause.AppendLine(string.Format(" Offset {0} Rows Fetch Next {1} Rows Only", ((this.PageNumber - 1) * this.RowsPerPage).ToString(), this.RowsPerPage.ToString()));
					}
				}
			}

			// Raw SQL from the caller is appended after the context and join conditions. It is
			// bracketed only when other conditions precede it.
			if(!String.IsNullOrWhiteSpace(this.AdditionalSQLFilter))
			{
				if (whereClause.Length > 0)
				{
					whereClause.AppendFormat(" AND ({0}) ", this.AdditionalSQLFilter);
				}
				else
				{
					whereClause.Append(this.AdditionalSQLFilter);
				}

			}


			// The select list travels in the outerJoinClause argument.
			return ConstructSQLString(orderByClause, whereClause, fromClause, outerJoinClause, doCount);
		}

        /// <summary>
        /// Adds Organization filtering to Customer objects
        /// </summary>
        /// <returns>Returns string of Organization filters</returns>
        protected virtual string BuildQueryApplyContext()
        {
            // Returns an empty string for CUSTOMER and APP_INTERFACE_PARAMETER, and for tables
            // with neither column. Otherwise it returns something like "ORDER_MASTER.ORG_ID =
            // 'O1'  AND ORDER_MASTER.ORG_UNIT_ID =  'U1' ".
            StringBuilder joinWhereClause = new StringBuilder();
            if (this.Target.Schema.TableName.ToUpper() != "CUSTOMER" && this.Target.Schema.TableName.ToUpper() != "APP_INTERFACE_PARAMETER")
            {
                if (this.Target.Schema.ContainsColumn("ORG_ID"))
                {
                    joinWhereClause.Append(this.Target.Schema.TableName);
                    joinWhereClause.Append(".");
                    // The schema's column object supplies the column name that is actually written
                    // out.
                    joinWhereClause.Append(this.Target.Schema.get_Column("ORG_ID").ColumnName);
                    joinWhereClause.Append(" = ");
                    joinWhereClause.Append(" '");
                    // Single quotes in the context value are doubled so the value stays inside its
                    // literal.
                    joinWhereClause.Append(EscapeSqlLiteral(this.Target.BusinessContext.OrgId));
                    joinWhereClause.Append("' ");
                }
                if (this.Target.Schema.ContainsColumn("ORG_UNIT_ID"))
                {
                    if (joinWhereClause.Length > 0)
                    {
                        joinWhereClause.Append("  AND ");
                    }
                    joinWhereClause.Append(this.Target.Schema.TableName);
                    joinWhereClause.Append(".");
                    joinWhereClause.Append(this.Target.Schema.get_Column("ORG_UNIT_ID").ColumnName);
                    joinWhereClause.Append(" = ");
                    joinWhereClause.Append(" '");
                    joinWhereClause.Append(EscapeSqlLiteral(this.Target.BusinessContext.OrgUnitId));
                    joinWhereClause.Append("' ");
                }
            }
            return joinWhereClause.ToString();
        }
        /// <summary>
        /// Adds User Authorized Organizations filtering to Org and Org Unit searches
        /// </summary>
        /// <returns></returns>
        protected virtual void BuildQueryAuthorizedOrganizations()
        {
            // Runs only when IgnoreContext is set. It replaces the org/unit condition with a rule
            // that limits org and org-unit rows to those linked to the current user.
            string tableName = this.Target.Schema.TableName.ToUpper();
            // A super user gets no added filter.
            if (UserDictionary.GetUser(this.BusinessContext.UserId).IsSuperUser)
            {
                /// Super users can access/modify all organizations
            }
            else if (tableName == "APP_ORGANIZATION" || tableName == "APP_ORG_UNIT")
            {
                if (this.Parameters.Contains("UserOrganization.UserId") == true)
                {
                    // Overwrites any value the caller supplied, so the filter always uses the
                    // current user, upper-cased.
                    this.Parameters["UserOrganization.UserId"].Value = this.BusinessContext.UserId.ToUpper();
                }
                else
                {
                    this.Parameters.Add("UserOrganization.UserId", Enumerations.QueryOperatorEnum.EqualTo, this.BusinessContext.UserId.ToUpper(), false, false);
                }

                // Resolving the dotted path makes the WHERE expression qualified with the
                // UserOrganization alias, the text JoinRequired looks for.
                this.Parameters["UserOrganization.UserId"].PropertyInfo = this.ResolveProperty(this.Target.Schema, "UserOrganization.UserId");
                this.Parameters["UserOrganization.UserId"].UseInQuery = true;
                // Hidden from the query display and from the results, but still used in the WHERE
                // clause.
                this.Parameters["UserOrganization.UserId"].ShowInQuery = false;
                this.Parameters["UserOrganization.UserId"].ShowInResults = false;
            }
        }
        /// <summary>
        /// Adds Segmentation filtering to child organizational units
        /// </summary>
        protected virtual void BuildQueryEnforceSegmentation()
        {
            // Tables not listed in the switch, or searches made while segmentation is off, get no
            // segment filter.
            if (Common.IsSegmentationEnforced(this.BusinessContext))
            {
                switch (this.Target.Schema.TableName.ToUpper())
                {
                    case "CUSTOMER":
                        // An empty list name resolves the segment paths directly on the target
                        // table.
                        this.BuildCustomerSegmentationFilter("");
                        break;
                    case "ORDER_MASTER":
                        // Orders are checked against both the ship-to and the bill-to customer,
                        // each with its own set of three parameters.
                        this.BuildCustomerSegmentationFilter("ShipToCustomer");
                        this.BuildCustomerSegmentationFilter("BillToCustomer");
                        break;
                    case "CUS_FACILITY":
                        this.BuildCustomerSegmentationFilter("FacilityInfo");
                        break;
					case "CUS_HOUSEHOLD_VW":
						this.BuildCustomerSegmentationFilter("CustomerInfo");
						break;
					case "CUS_EMPLOYEE_SEARCH_BY_COMPANY_VW":
						this.BuildCustomerSegmentationFilter("EmployeeInfo");
						this.BuildCustomerSegmentationFilter("EmployerInfo");
						break;
					case "CUS_ADDRESS_VW":
						this.BuildCustomerSegmentationFilter("Customer");
						break;
					case "FACILITY_VW":
						this.BuildCustomerSegmentationFilter("FacilityInfo");
						break;
					case "CUS_PRIMARY_CONTACT_ADDRESS_VW":
						this.BuildCustomerSegmentationFilter("CustomerInfo");
						break;
				}
			}
        }
		/// <summary>
		/// Restricts customer activity searches to the filterable call topic codes
		/// </summary>
		protected virtual void BuildCustomerActivityFilter()
		{
			// Applies only to CUS_ACTIVITY searches by users who are not super users.
			MilerelUser currentUser = UserDictionary.GetUser(this.BusinessContext.UserId);
			if (currentUser.IsSuperUser)
			{
				/// Super users can access/modify all organizations
			}
			else if (this.Target.Schema.TableName.ToUpper() == "CUS_ACTIVITY")
			{
				//if passed in an code filter that is not ContactTracking pass through
				if (this.Parameters.Contains("ActivityCode") && this.Parameters["ActivityCode"].Value.Length > 0 && this.Parameters["ActivityCode"].Value.ToUpper() != "CONTACTTRACKING")
				{
					// An explicit activity code other than CONTACTTRACKING leaves the activity
					// search unrestricted.
					return;
				}
				//Look for existing CallTopicCode filter sent by developer, if it exists use
				if (!this.Parameters.Contains("CallTopicCode"))
				{
					// Adds a hidden CallTopicCode parameter only when the caller has not supplied
					// one.
					this.Parameters.Add("CallTopicCode");
					this.Parameters["CallTopicCode"].PropertyInfo = this.ResolveProperty(this.Target.Schema, "CallTopicCode");
					this.Parameters["CallTopicCode"].ShowInQuery = false;
					this.Parameters["CallTopicCode"].ShowInResults = false;
				}
				//This search parameter has to be set the way we want it in any scenario because 
				//filters are additive
				this.Parameters["CallTopicCode"].UseInQuery = true;
				// The operator is forced to In for any caller-supplied entry, because the value is
				// rewritten below as a comma list.
				this.Parameters["CallTopicCode"].Operator = Enumerations.QueryOperatorEnum.In;
				//Remove any additional CallTopicCode filters that where generated
				//new filters may have been added if developer 
				//passes in multiple filters (because they don't realize automatically dealing with
				//this situation
				for (int currentParameter = this.Parameters.Count - 1; currentParameter >= 0; currentParameter += -1)
				{
					// The loop walks backwards so a removal does not shift entries still to be
					// visited. It keeps only the entry keyed "CallTopicCode" and drops other
					// entries on the same property.
					if (this.Parameters[currentParameter].PropertyName == "CallTopicCode" && this.Parameters[currentParameter].Key != "CallTopicCode")
					{
						this.Parameters.Remove(this.Parameters[currentParameter]);
					}
				}
				// If existing CallTopicCode filter exists then don't modify it unless no values have been
				// entered.
				//** There's reason to believe a developer should not be able to override this filter
				//but there's no reason this development change would impact anything. 
				//However, if it becomes an issue code can be added to hard override this value
				if (this.Parameters["CallTopicCode"].Value.Length > 0 && this.Parameters["CallTopicCode"].Value.IndexOf(",") <= 0)
				{
					// The condition holds for a single value, with no comma or only a leading one,
					// and that value is narrowed against the allowed list. For example, "mtg"
					// becomes "MTG" when listed, or a single space when it is not. A list value
					// such as "A,B" falls to the else branch.
					this.Parameters["CallTopicCode"].Value = this.GetActivityFilter(this.Parameters["CallTopicCode"].Value).ToString();
				}
				else // force a find break on activity
				{
					// Empty or multi-value input is replaced by the full allowed list.
					this.Parameters["CallTopicCode"].Value = this.GetActivityFilter().ToString();
					// This IsNull entry has an empty value, so the main loop skips it. It can
					// reach the SQL only as an OR alternative found by the legacy-mode look-ahead
					// in AddParameterToWhereClause, which accepts IsNull siblings with no value.
					SearchProperty isNullProperty = new SearchProperty(this.ResolveProperty(this.Target.Schema, "CallTopicCode"), false) { ShowInQuery = false, ShowInResults = false, UseInQuery = true, Operator = Enumerations.QueryOperatorEnum.IsNull, Value = ""};
					this.Parameters.Add(isNullProperty);
				}
			}
		}
		/// <summary>
		/// Adds Segmentation filtering to child organizational units, separate for each table
		/// that has segmentation values.
		/// </summary>
		/// <param name="listName">List name to be used for property resolution</param>
		protected virtual void BuildCustomerSegmentationFilter(string listName)
        {
            // Paths relative to the target table. A list name prefixes each one, so
            // "ShipToCustomer" gives "ShipToCustomer.SegmentMembers.SegmentQualifier1".
            String segmentMemberSeg1 = "SegmentMembers.SegmentQualifier1";
            String segmentMemberSeg2 = "SegmentMembers.SegmentQualifier2";
            String segmentMemberRuleCode = "SegmentMembers.SegmentRuleCode";

            if (String.IsNullOrEmpty(listName) == false)
            {
                segmentMemberSeg1 = listName + "." + segmentMemberSeg1 ;
                segmentMemberSeg2 = listName + "." + segmentMemberSeg2;
                segmentMemberRuleCode = listName + "." + segmentMemberRuleCode;
            }
            this.BuildCustomerSegmentationFilterDetails(segmentMemberSeg1);
            this.BuildCustomerSegmentationFilterDetails(segmentMemberSeg2);
            this.BuildCustomerSegmentationFilterDetails(segmentMemberRuleCode);
        }
		
		/// <summary>
		/// Adds Segmentation filtering to child organizational units
		/// </summary>
		/// <param name="propertyPath">table property that we need to check its segments against</param>
		protected virtual void BuildCustomerSegmentationFilterDetails(string propertyPath)
		{

			// Qualifier1 is matched to the context org, Qualifier2 to the context org unit, and
			// the rule code to the literal "ORG_UNIT". Suffixes are compared without regard to
			// case.
			string segmentValue = "ORG_UNIT";
			if (propertyPath.EndsWith("SegmentQualifier1", StringComparison.CurrentCultureIgnoreCase) == true)
			{
				segmentValue = this.Target.BusinessContext.OrgId;
			}
			else if (propertyPath.EndsWith("SegmentQualifier2", StringComparison.CurrentCultureIgnoreCase)== true)
			{
				segmentValue = this.Target.BusinessContext.OrgUnitId;
			}
			else
			{
				segmentValue = "ORG_UNIT";
			}

			if (this.Parameters.Contains(propertyPath) == true)
			{
				// Any value the caller supplied is overwritten, so the segment filter cannot be
				// widened.
				this.Parameters[propertyPath].Value = segmentValue;
			}
			else
			{
				this.Parameters.Add(propertyPath, Enumerations.QueryOperatorEnum.EqualTo, segmentValue, false, false);
			}
			this.Parameters[propertyPath].PropertyInfo = this.ResolveProperty(this.Target.Schema, propertyPath);
			// The caption is set to the path so it has a predictable alias if selected.
			this.Parameters[propertyPath].Caption = propertyPath;
			this.Parameters[propertyPath].UseInQuery = true;
			this.Parameters[propertyPath].ShowInQuery = false;
			this.Parameters[propertyPath].ShowInResults = false;
		}
		#endregion

		#region "Private Methods"

		/// <summary>
		/// Builds a List of all filterable Call Topic Codes
		/// </summary>
		/// <param name="callTypeCode">Call Type Code to target</param>
		/// <returns>string builder of call topic codes</returns>
		protected virtual StringBuilder GetActivityFilter(string callTypeCode = "")
		{
			// Reads the code list for the contact-tracking call topic column within the current
			// business context.
			ICodeItemList codeList = Milerel.API.Base.Lookups.LookupManager.GetCodeList(this.BusinessContext, Core.LookupEnums.LookupType.TableColumn, "CustomerInfo.ContactTrackingActivities.CallTopicCode");
			StringBuilder clause = new StringBuilder();
			foreach (ICodeItemEntry entry in codeList.CodeList)
			{
				//If no call topic code apply or found, add the code, separated by a comma
				if (string.IsNullOrWhiteSpace(callTypeCode) || string.Equals(entry.Code, callTypeCode, StringComparison.InvariantCultureIgnoreCase))
				{
					if (clause.Length > 0)
					{
						clause.Append(",");
					}
					clause.Append(entry.Code);
				}
			}
			if (clause.Length <= 0 )
			{
				// With no match, a single space keeps the value non-empty, so the parameter still
				// passes the main loop's test and yields an In list built from one empty item.
				clause.Append(" ");
			}
			
			return clause;
		}
		private void AddParameterToWhereClause(SearchProperty oParameter, StringBuilder compoundBuilder, StringBuilder whereClause, Hashtable usedPropertyNames, int currentParameterIndex)
		{
			// The buffer is shared across calls and is reset here before each parameter's
			// expression.
			compoundBuilder.Length = 0;
			compoundBuilder.Append(this.GetWhereExpression(oParameter));
			if (this.IsLegacyMode)
			{
				bool hasDependentParameters = false;
				// Legacy mode ORs later parameters on the same property that have a value or test
				// IsNull and use a non-range operator. Their keys are recorded so the main loop
				// skips them. For example, Status = 'A' followed by Status = 'B' becomes
				// "(T.STATUS= 'A' OR T.STATUS= 'B')".
				for (int parameterCounter = currentParameterIndex + 1; parameterCounter <= this.Parameters.Count - 1; parameterCounter++)
				{

					if ((this.Parameters[parameterCounter].PropertyName == oParameter.PropertyName) && ((string.IsNullOrEmpty(this.Parameters[parameterCounter].Value) == false) || (this.Parameters[parameterCounter].Operator == Enumerations.QueryOperatorEnum.IsNull)) && (this.IsCompoundOperator(this.Parameters[parameterCounter].Operator) == false))
					{
						hasDependentParameters = true;
						compoundBuilder.Append(" OR ");
						compoundBuilder.Append(this.GetWhereExpression(this.Parameters[parameterCounter]));
						// Hashtable.Add throws if the key is already present.
						usedPropertyNames.Add(this.Parameters[parameterCounter].Key, null);
					}
				}
				if (hasDependentParameters)
				{
					compoundBuilder.Insert(0, "(");
					compoundBuilder.Append(")");
				}
			}
			// The connecting operator goes in before this expression, after any trailing open
			// brackets.
			this.AppendExpressionOperator(oParameter, whereClause);
			whereClause.Append(compoundBuilder);
		}
		private void AppendExpressionOperator(SearchProperty oParameter, StringBuilder whereClause)
		{
			int index = 0;
			// Walks back over trailing "(" characters to find the last character of real text.
			for (index = whereClause.Length - 1; index >= 0; index += -1)
			{
				if (whereClause[index].ToString() != "(")
				{
					break;
				}
			}
			// When the clause is empty or holds only brackets, index ends at -1 and no operator is
			// added, so the first condition has no leading connector. For example, "T.A= 'x' ("
			// followed by operator AND becomes "T.A= 'x' AND (".
			if (index > -1)
			{
				whereClause.Insert(index + 1, " " + oParameter.GetExpressionOperatorString() + " ");
			}
		}
		private void AddParameterToSelectClause(SearchProperty oParameter, StringBuilder selectClause, Hashtable propertyAliases, Hashtable aliases)
		{
			int aliasCounter = 0;
			// The caption is the first alias tried. A caption used by a different property is
			// retried as "Caption 1", "Caption 2", and so on, while the same property under an
			// alias it already has stops the loop and adds no duplicate column.
			string alias = oParameter.Caption;
			while (true)
			{
				string propertyAlias = oParameter.PropertyName + "|" + alias;
				if (aliases.ContainsKey(alias))
				{
					if (!propertyAliases.ContainsKey(propertyAlias))
					{
						aliasCounter++;
						alias = oParameter.Caption + " " + aliasCounter.ToString();
					}
					else
					{
						break;
					}
				}
				else
				{
					string selectExpression = GetSelectExpression(oParameter, alias);
					// An empty expression, meaning no column mapping, leaves the alias unrecorded
					// and adds no column.
					if (selectExpression.Length > 0)
					{
						if (selectClause.Length > 0)
						{
							selectClause.Append(", ");
						}
						selectClause.Append(selectExpression);
						aliases.Add(alias, null);
						propertyAliases.Add(propertyAlias, null);
						// ResultColumns receives the aliases in the same order as the select list.
						this.ResultColumns.Add(alias);
					}
					break;
				}
			}
		}
		private string GetSelectExpression(SearchProperty searchProperty, string columnAlias)
		{
            ValuePropertyInfo colProperty = searchProperty.PropertyInfo;

			// Returns an empty string when there is no mapped column. Otherwise it returns
			// "alias.COLUMN As 'Alias'".
			if (colProperty == null || colProperty.Schema.TableName == null || colProperty.ColumnName == null)
			{
				return string.Empty;
			}
			else
			{
				StringBuilder clause = new StringBuilder();
				clause.Append(GetTableAlias(searchProperty));
				clause.Append(".");
				clause.Append(colProperty.ColumnName);
				clause.Append(" As ");
				clause.Append("'");
				clause.Append(columnAlias);
				clause.Append("'");
				return clause.ToString();
			}
		}
		private bool IsCompoundOperator(Enumerations.QueryOperatorEnum Operator)
		{
			// Treats only the four range operators as compound. These are kept as separate AND-ed
			// conditions instead of being ORed with siblings.
			return Operator == Enumerations.QueryOperatorEnum.Greater || Operator == Enumerations.QueryOperatorEnum.GreaterEqual || Operator == Enumerations.QueryOperatorEnum.Less || Operator == Enumerations.QueryOperatorEnum.LessEqual;
		}
		private string GetTableAlias(SearchProperty searchProperty)
		{
			// A plain name uses the property's table name. A dotted path joins every segment but
			// the last with no separator, so "ShipToCustomer.SegmentMembers.SegmentQualifier1"
			// gives "ShipToCustomerSegmentMembers". That is the form JoinRequired searches for as
			// "alias.".
			string[] parts = searchProperty.PropertyName.Split(char.Parse("."));
			string alias = string.Empty;
			if (parts.Length == 1)
			{
				alias = searchProperty.PropertyInfo.Schema.TableName;
			}
			else
			{
				for (int PartCounter = 0; PartCounter <= parts.Length - 2; PartCounter++)
				{
					alias += parts[PartCounter];
				}
			}
			return alias;
		}
		private string GetOrderByExpression(SearchProperty searchProperty)
		{
			StringBuilder clause = new StringBuilder();
			ValuePropertyInfo colProperty = null;
            colProperty = searchProperty.PropertyInfo;
			if (colProperty == null)
			{
				return "";
			}
            // With more than one union filter the rows sit inside an outer derived table, so
            // ordering uses the caption, which is the column alias, instead of table.column.
            if (this.UnionSQLFilter.Count > 1)
            {
                clause.Append(searchProperty.Caption);
            }
            else
            {

                clause.Append(GetTableAlias(searchProperty));
                clause.Append(".");
                clause.Append(colProperty.ColumnName);
            }
			// Only descending order adds a keyword. Anything else sorts ascending by default.
			if (searchProperty.SortDirection == Enumerations.SortDirection.Desc)
			{
				clause.Append(" DESC");
			}
			return clause.ToString();
		}
		private string GetWhereExpression(SearchProperty searchProperty, bool includeTableName = true)
		{
			StringBuilder clause = new StringBuilder();
			ValuePropertyInfo colProperty = null;
			string strValue = null;
			strValue = searchProperty.Value;
			colProperty = searchProperty.PropertyInfo;
			// A parameter with no mapped column yields an empty expression.
			if (colProperty == null)
			{
				return "";
			}
			string clauseFieldName = null;
			if (includeTableName)
			{
				clauseFieldName = GetTableAlias(searchProperty) + "." + colProperty.ColumnName;
			}
			else
			{
				clauseFieldName = colProperty.ColumnName;
			}
			clause.Append(clauseFieldName);

			switch (searchProperty.Operator)
			{
				case Enumerations.QueryOperatorEnum.EqualTo:
					// A date equality matches the whole day as a half-open range. A date value D
					// becomes ">= D AND field < D plus one day".
					if (searchProperty.RenderAs == Enumerations.SearchParameterRenderAsEnum.Date)
					{
						if (colProperty.Unicode)
						{
							clause.Append(string.Format(">=N'{0}' AND {1} <N'{2}'", colProperty.SQLValue(Convert.ToDateTime(strValue)), clauseFieldName, colProperty.SQLValue(Convert.ToDateTime(strValue).AddDays(1))));
						}
						else
						{
							clause.Append(string.Format(">='{0}' AND {1} <'{2}'", colProperty.SQLValue(Convert.ToDateTime(strValue)), clauseFieldName, colProperty.SQLValue(Convert.ToDateTime(strValue).AddDays(1))));
						}
					}
					else
					{
						if (colProperty.Unicode)
						{
							clause.Append(string.Format("= {0}", colProperty.UnicodeQuotedValue(strValue)));
						}
						else
						{
							clause.Append(string.Format("= {0}", colProperty.QuotedValue(strValue)));
						}
					}
					break;
				case Enumerations.QueryOperatorEnum.NotEqualTo:
					if (searchProperty.RenderAs == Enumerations.SearchParameterRenderAsEnum.Date)
					{
						if (colProperty.Unicode)
						{
							// The day is excluded by matching before D or on or after the next
							// day. Brackets keep the OR intact inside the larger clause.
							clause.Append(string.Format("<N'{0}' OR {1} >=N'{2}'", colProperty.SQLValue(Convert.ToDateTime(strValue)), clauseFieldName, colProperty.SQLValue(Convert.ToDateTime(strValue).AddDays(1))));
						}
						else
						{
							clause.Append(string.Format("<'{0}' OR {1} >='{2}'", colProperty.SQLValue(Convert.ToDateTime(strValue)), clauseFieldName, colProperty.SQLValue(Convert.ToDateTime(strValue).AddDays(1))));
						}
						clause.Insert(0, "(");
						clause.Append(")");
					}
					else
					{
						if (colProperty.Unicode)
						{
							clause.Append(string.Format("<> {0}", colProperty.UnicodeQuotedValue(strValue)));
						}
						else
						{
							clause.Append(string.Format("<> {0}", colProperty.QuotedValue(strValue)));
						}
					}
					break;
				case Enumerations.QueryOperatorEnum.Less:
					if (colProperty.Unicode)
					{
						clause.Append(string.Format("< {0}", colProperty.UnicodeQuotedValue(strValue)));
					}
					else
					{
						clause.Append(string.Format("< {0}", colProperty.QuotedValue(strValue)));
					}
					break;
				case Enumerations.QueryOperatorEnum.LessEqual:
					if (searchProperty.RenderAs == Enumerations.SearchParameterRenderAsEnum.Date)
					{
						if (colProperty.Unicode)
						{
							// "<=" on a date becomes "< the next day", so the whole last day is
							// included.
							clause.Append(string.Format("< N'{0}'", colProperty.SQLValue(Convert.ToDateTime(strValue).AddDays(1))));
						}
						else
						{
							clause.Append(string.Format("< '{0}'", colProperty.SQLValue(Convert.ToDateTime(strValue).AddDays(1))));
						}
					}
					else
					{
						if (colProperty.Unicode)
						{
							clause.Append(string.Format("<= {0}", colProperty.UnicodeQuotedValue(strValue)));
						}
						else
						{
							clause.Append(string.Format("<= {0}", colProperty.QuotedValue(strValue)));
						}

					}
					break;
				case Enumerations.QueryOperatorEnum.Greater:
					if (searchProperty.RenderAs == Enumerations.SearchParameterRenderAsEnum.Date)
					{
						if (colProperty.Unicode)
						{
							// ">" on a date becomes ">= the next day", so the whole named day is
							// excluded.
							clause.Append(string.Format(">= N'{0}'", colProperty.SQLValue(Convert.ToDateTime(strValue).AddDays(1))));
						}
						else
						{
							clause.Append(string.Format(">= '{0}'", colProperty.SQLValue(Convert.ToDateTime(strValue).AddDays(1))));
						}
					}
					else
					{
						if (colProperty.Unicode)
						{
							clause.Append(string.Format("> {0}", colProperty.UnicodeQuotedValue(strValue)));
						}
						else
						{
							clause.Append(string.Format("> {0}", colProperty.QuotedValue(strValue)));
						}
					}
					break;
				case Enumerations.QueryOperatorEnum.GreaterEqual:
					if (colProperty.Unicode)
					{
						clause.Append(string.Format(">= {0}", colProperty.UnicodeQuotedValue(strValue)));
					}
					else
					{
						clause.Append(string.Format(">= {0}", colProperty.QuotedValue(strValue)));
					}
					break;
				case Enumerations.QueryOperatorEnum.Like:
				case Enumerations.QueryOperatorEnum.Contains:
					if (colProperty.Unicode)
					{
						// Only single quotes are doubled. A "%" or "_" inside the value still acts
						// as a LIKE wildcard.
						clause.Append(string.Format(" LIKE N'%{0}%'", EscapeSqlLiteral(strValue)));
					}
					else
					{
						clause.Append(string.Format(" LIKE '%{0}%'", EscapeSqlLiteral(strValue)));
					}
					break;
				case Enumerations.QueryOperatorEnum.EndsWith:
					if (colProperty.Unicode)
					{
						clause.Append(string.Format(" LIKE N'%{0}'", EscapeSqlLiteral(strValue)));
					}
					else
					{
						clause.Append(string.Format(" LIKE '%{0}'", EscapeSqlLiteral(strValue)));
					}
					break;
				case Enumerations.QueryOperatorEnum.BeginsWith:
					if (colProperty.Unicode)
					{
						clause.Append(string.Format(" LIKE N'{0}%'", EscapeSqlLiteral(strValue)));
					}
					else
					{
						clause.Append(string.Format(" LIKE '{0}%'", EscapeSqlLiteral(strValue)));
					}
					break;
				case Enumerations.QueryOperatorEnum.IsNull:
					clause.Append(" is null");
					break;
				case Enumerations.QueryOperatorEnum.IsNotNull:
					clause.Append(" is not null");
					break;
				case Enumerations.QueryOperatorEnum.Between:
					clause.Append(" between ");
					// The value is expected in the form "low AND high" and is split by
					// FormatBetweenClause.
					clause.Append(this.FormatBetweenClause(colProperty, strValue));
					break;
				case Enumerations.QueryOperatorEnum.In:
					clause.Append(" in ");
					// The value is expected to be a comma list, with or without brackets.
					clause.Append(this.FormatInClause(colProperty, strValue));
					break;
				case Enumerations.QueryOperatorEnum.NotIn:
					clause.Append(" not in ");
					clause.Append(this.FormatInClause(colProperty, strValue));
					break;
			}
			return clause.ToString();
		}
		private static string EscapeSqlLiteral(string value)
		{
			// A null value stays null. Otherwise each single quote is doubled, so O'Neil becomes
			// O''Neil.
			if (value == null)
			{
				return null;
			}
			return value.Replace("'", "''");
		}
		private string FormatBetweenClause(ValuePropertyInfo propertyInfo, string value)
		{
			StringBuilder clause = new StringBuilder();
			// Splits on "AND" surrounded by whitespace, in any case. For example, "'1' and '5'"
			// gives "'1'" and "'5'".
			string[] values = System.Text.RegularExpressions.Regex.Split(value.Trim(), "\\s+AND\\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
			for (int ValueCounter = 0; ValueCounter < values.Length; ValueCounter++)
			{
				if (ValueCounter > 0)
				{
					clause.Append(" AND ");
				}
				string item = values[ValueCounter].Trim();
				// Removes quotes the caller already added, N'..' or '..', and undoes doubled
				// quotes, so QuotedValue does not quote the value twice.
				if (item.Length >= 3 && (item.StartsWith("N'") || item.StartsWith("n'")) && item.EndsWith("'"))
				{
					item = item.Substring(2, item.Length - 3).Replace("''", "'");
				}
				else if (item.Length >= 2 && item.StartsWith("'") && item.EndsWith("'"))
				{
					item = item.Substring(1, item.Length - 2).Replace("''", "'");
				}
				clause.Append(propertyInfo.Unicode ? propertyInfo.UnicodeQuotedValue(item) : propertyInfo.QuotedValue(item));
			}
			return clause.ToString();
		}
		private string FormatInClause(ValuePropertyInfo propertyInfo, string value)
		{
			StringBuilder clause = new StringBuilder();
			// Removes brackets, splits on commas and trims each item. For example, "(A, B,C)"
			// gives "(qA,qB,qC)", where q is the column's quoting. A value with no comma gives a
			// one-item list.
			string[] values = System.Text.RegularExpressions.Regex.Replace(value, "[\\(\\)]", "").Trim().Split(char.Parse(","));

			clause.Append("(");
			for (int ValueCounter = 0; ValueCounter <= values.Length - 2; ValueCounter++)
			{
				clause.Append(propertyInfo.Unicode ? propertyInfo.UnicodeQuotedValue(values[ValueCounter].TrimStart().TrimEnd()) : propertyInfo.QuotedValue(values[ValueCounter].TrimStart().TrimEnd()));
				clause.Append(",");
			}
			// The last item is written outside the loop so no trailing comma is added.
			clause.Append(propertyInfo.Unicode ? propertyInfo.UnicodeQuotedValue(values[values.Length - 1].TrimStart().TrimEnd()) : propertyInfo.QuotedValue(values[values.Length - 1].TrimStart().TrimEnd()));
			clause.Append(")");
			return clause.ToString();
		}
		private string BuildQueryFromClause(StringBuilder fromClause, string whereClause, string selectClause)
		{
			ArrayList requiredJoins = new ArrayList();
			ArrayList keys = new ArrayList();

			// The FROM list always starts with the target table. Joined tables are appended in
			// comma form, and their conditions go to WHERE.
			fromClause.Append(this.Target.Schema.TableName);

			foreach (string joinKey in this.Joins.Keys)
			{
				// First pass: joins whose alias appears in the WHERE text, the select list,
				// AdditionalSQLFilter or the union filters.
				if (this.JoinRequired(joinKey, whereClause, selectClause))
				{
					requiredJoins.Add(joinKey);
				}
			}
			foreach (string key in this.Joins.Keys)
			{
				foreach (string requiredKey in requiredJoins)
				{
					// Second pass: a join is added when a first-pass join's condition refers to
					// it. Dependencies are followed one level deep, from the joins of the first
					// pass.
					if (requiredJoins.IndexOf(key) > -1 || keys.IndexOf(key) > -1)
					{
						break;
					}
					else
					{
						if (this.JoinRequired(key, (string)this.Joins[requiredKey]))
						{
							keys.Add(key);
						}
					}
				}
			}

			// Joins found through dependencies are listed after the joins referenced directly.
			requiredJoins.AddRange(keys);

			StringBuilder JoinWhereClause = new StringBuilder();

			foreach (string key in requiredJoins)
			{
				fromClause.Append(", ");
				// Each joined table appears as "JoinAliases[key] AS key". The key is the alias
				// that the WHERE and select text use.
				string joinText = this.JoinAliases[key] + " AS " + key;
				fromClause.Append(joinText);
				if (JoinWhereClause.Length > 0)
				{
					JoinWhereClause.Append("  AND ");
				}
				// Conditions are joined with AND and returned for BuildQuery to merge into the
				// WHERE clause.
				JoinWhereClause.Append(this.Joins[key]);
			}

			return JoinWhereClause.ToString();


		}
		private bool JoinRequired(string tableName, string whereClause, string selectClause = "")
		{
			// Matches "alias." at the start of the text or after a space, comma, "=" or "(". So "
			// ShipTo.ID" matches, but "XShipTo.ID" does not.
			System.Text.RegularExpressions.Regex joinPattern = new System.Text.RegularExpressions.Regex(string.Format(@"([ ,=,(]|^){0}\.", tableName), System.Text.RegularExpressions.RegexOptions.IgnoreCase);
			
			// Union filters are joined with OR only to scan them as one string.
			string unionWherePattern= String.Join(" OR ", this.UnionSQLFilter);

			// AdditionalSQLFilter and the union filters count as references, so their aliases get
			// joined even when nothing else uses them.
			return joinPattern.Match(whereClause).Success || joinPattern.Match(selectClause).Success || joinPattern.Match(this.AdditionalSQLFilter).Success || joinPattern.Match(unionWherePattern).Success ;
		}
		private string ConstructSQLString(StringBuilder orderByClause, StringBuilder whereClause, StringBuilder fromClause, StringBuilder selectClause, bool doCount)
		{
			StringWriter stringWriter = null;
			StringBuilder sb = new StringBuilder();
			stringWriter = new StringWriter(sb);

			// A count wraps the whole query as "Select Count(*) From (Select ...) CountTable".
			// More than one union filter wraps it as "Select Distinct * From (Select ...)
			// MainTable".
			if (doCount)
			{
				stringWriter.WriteLine(" Select Count(*)");
				stringWriter.WriteLine(" From (Select ");
			}
			else if (this.UnionSQLFilter.Count > 1)
			{
				stringWriter.WriteLine(" Select Distinct *");
				stringWriter.WriteLine(" From (Select ");
			}
			else
			{
				stringWriter.Write("Select ");
			}
			// DISTINCT is applied to the inner select only when there is a column list and no
			// union filters.
			if (selectClause.Length > 0 && this.UnionSQLFilter.Count < 1)
			{
				stringWriter.Write("Distinct ");
			}

			if (! this.UsePagination)
			{
				stringWriter.Write(" Top ");
				// An ErrorLimit of 0 is replaced from the application parameter
				// DEFAULT_MAX_QUERY_SIZE and stored, so later calls on this object reuse it.
				if (this.ErrorLimit == 0)
                    this.ErrorLimit = GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");

				// Without paging, rows are capped one beyond ErrorLimit. For example, a limit of
				// 500 gives "Top 501".
				stringWriter.Write(this.ErrorLimit + 1); //used to be MAX SQL RESULTS
				stringWriter.Write(" ");
			}
			if (selectClause.Length > 0)
			{
				stringWriter.WriteLine(selectClause.ToString());
			}
			else
			{
				stringWriter.WriteLine("*");
			}
			stringWriter.Write(" From ");
			stringWriter.WriteLine(fromClause.ToString());
			if (whereClause.Length > 0)
			{
				stringWriter.Write(" Where ");
				stringWriter.WriteLine(whereClause.ToString());
			}
			if (this.UnionSQLFilter.Count > 1)
			{
				String otherSelectStatement = sb.ToString();
				// Captures the text from the second "Select " onward, skipping any outer wrapper
				// that starts before position 5. This is the inner select with its base WHERE,
				// before any union filter is written, and it is repeated for each later branch.
				otherSelectStatement = otherSelectStatement.Substring(otherSelectStatement.IndexOf("Select ", 5));
				for (int i = 0; i < this.UnionSQLFilter.Count; i++)
				{
					if (whereClause.Length > 0)
					{
						// Each branch is the base query plus one union filter, added with AND, or
						// with WHERE when there was no base condition.
						stringWriter.Write(" And ");
					}
					else
					{
						stringWriter.Write(" Where ");
					}
					stringWriter.WriteLine(string.Format(" ({0}) ", this.UnionSQLFilter[i]));
					if (i < this.UnionSQLFilter.Count - 1)
					{
						stringWriter.WriteLine(" Union ");
						if (doCount == false)
						{
							// Row queries use UNION ALL and leave duplicate removal to the outer
							// Distinct. Counts use plain UNION, which removes duplicate inner rows
							// before counting.
							stringWriter.WriteLine(" All ");
						}

						stringWriter.WriteLine(otherSelectStatement);
					}
				}
			}
			if (doCount)
			{
				// Closes the derived table that was opened for the count, and skips ORDER BY.
				stringWriter.WriteLine(") CountTable");
			}
			else
			{
				if (this.UnionSQLFilter.Count > 1)
				{
					// Closes the derived table that was opened for the union branches, so ORDER BY
					// applies to the combined rows.
					stringWriter.WriteLine(") MainTable");
				}
				if (orderByClause.Length > 0)
				{
					stringWriter.Write(" Order By ");
					stringWriter.WriteLine(orderByClause);
				}
			}
			// Closing the writer leaves the underlying StringBuilder readable for the return.
			stringWriter.Close();
            return sb.ToString();


		}

		#endregion

	}
}
