using System;
using System.Data;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.Contract;
using Milerel.API.Generated.CustomerInfo;
using Milerel.DataAccess;
using Milerel.Logging;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Subgroup customer that fills its own search, label and last-first names from FirstName and
    /// LastName, keeps segment fields and address label names in step, and hands address and
    /// duplicate checks to the shared helper object.
    /// </summary>
    [Serializable()]
    public class SubgroupCustomer : Milerel.API.Generated.CustomerInfo.SubgroupCustomer
    {
        /// <summary>
        /// Set to MasterCustomerId in SetDefaults and passed to the duplicate check, so the check
        /// can compare against the ID the record started with.
        /// </summary>
        public string strOriginalMasterCustomerID;

        private System.Collections.ArrayList _oCustomerArrayList = new System.Collections.ArrayList();

        //Making the CIM a4 address label for this...  1 is the Address_Id, B is the Address_Type
        public string _AddressIdString = "";
        /// <summary>
        /// Passed by ref to the helper's DeleteCustomerAddress, which can fill it along with
        /// _AddressIdString.
        /// </summary>
        public string _AddressTypeString = "";

        #region constructors

        public SubgroupCustomer() : base() { }

        public SubgroupCustomer(BusinessObjectCollection Container) : base(Container) { }

        public SubgroupCustomer(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }

        public SubgroupCustomer(Schema Schema) : base(Schema) { }

        public SubgroupCustomer(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }

        #endregion

        #region Overriden Members

        // this function calculate if a customer is active or not
        public override bool IsCustomerActive
        {
            get { return CustomerCommon.HelperObject.IsCustomerActive(this); }
        }

        //Any validation logic that needs to occur
        public override void Validate()
        {
            // Runs before base.Validate so the derived name fields are already filled when the
            // base rules check them, since the UI never sets them.
            this.ComputeNameFields();  //This needs to be here since the name fields are not in the UI.  SetDefaults wasn't a good sopt.
            base.Validate();


            //check if Master/SubGroup Management tries to create a duplicated customer.
            //1. If users try to create a subgroup Customer base on an existing Individual customer
            //2. If users try to create two or more subgroup Customers with the same name
            this.ValidateDuplicateCustomer();
        }
        /// <summary>
        /// RecordType is set after base.SetDefaults so a base default cannot overwrite "S".
        /// </summary>
        public override void SetDefaults()
        {
            base.SetDefaults();

            //keep track of the original MasterCustomerID...
            strOriginalMasterCustomerID = this.MasterCustomerId;

            //Since this is not being set in the UI
            this.RecordType = "S";
         }

        /// <summary>
        /// The order matters: LabelName must be computed before SegmentDescription and the address
        /// label copies below read it.
        /// </summary>
        public override void ComputeNameFields()
        {

            this.ComputeSearchName();
            this.ComputeLabelName();
            this.ComputeLastFirstName();


            //Set the Subgroup_Customer to the Segment_Member table as well
            if (CustomerCommon.HelperObject.CanChangeSegmentMemberExist(this, this.SegmentRuleCode))
            {
                //For an empty string will need to end the existing Segment_Member record and
                //NULL out the segment fields which will occur during post-create/update processing. 
                //If it was null and never created, just NULL out the values

                if (string.IsNullOrEmpty(this.SegmentRuleCode))
                {
                    this.SegmentQualifier1 = "";
                    this.SegmentQualifier2 = "";
                    this.SegmentDescription = "";

                }
                else
                {
                    // SegmentQualifier2 is always "0" here, because the SubCustomerId value set
                    // just before is overwritten at once.
                    this.SegmentQualifier1 = this.MasterCustomerId;

                    //This is only set when a SubGroup Customer has a Master associated down to the individual level...
                    this.SegmentQualifier2 = this.SubCustomerId.ToString();

                    this.SegmentQualifier2 = "0";

                    // Example: rule code "ABC" and label "Jane Doe" give "ABC - Jane Doe".
                    this.SegmentDescription = this.SegmentRuleCode + " - " + this.LabelName;
                }
            }

            // Adding call to save the Searchname / Labelname from Sub Group if any changes are made to the root record. 
            if (base.ObjectState == BusinessObjectState.Modified)
            {
                // Only the first alias takes the new search name; any later aliases keep theirs.
                if (this.Aliases.Expand().Count > 0)
                {
                    this.Aliases[0].SearchName = this.SearchName;
                }

                if (this.AddressDetails.Expand().Count > 0)
                {
                    // In Edit state every address label is overwritten with the customer label,
                    // even one set by hand.
                    foreach (Milerel.API.Generated.CustomerInfo.CustomerAddressDetail r in this.AddressDetails)
                    {
                        r.LabelName = this.LabelName;
                    }
                }
            }
            else if (base.ObjectState == BusinessObjectState.NoChange)
            {
                if (this.AddressDetails.Expand().Count > 0)
                {
                    foreach (Milerel.API.Generated.CustomerInfo.CustomerAddressDetail r in this.AddressDetails)
                    {
                        // In Clean state only labels that matched the customer's original label
                        // are updated, so hand-edited address labels survive. A null original on
                        // either side skips the row.
                        if (this.get_GetOriginalPropertyValue("LabelName") != null && r.get_GetOriginalPropertyValue("LabelName") != null)
                        {
                            if (object.Equals(this.get_GetOriginalPropertyValue("LabelName"), r.get_GetOriginalPropertyValue("LabelName")))
                            {
                                r.LabelName = this.LabelName;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Uses first and last name only. If they do not fit, the first name is dropped, and then
        /// the last name is cut. Example: field length 10, last name "Montgomery-Smith" ends as
        /// "Montgomery".
        /// </summary>
        protected override void ComputeSearchName()
        {
            string strFirstName = string.Empty;
            string strLastName = string.Empty;
            string strCompName = string.Empty;
            int nFieldLength = ((StringValuePropertyInfo)this.Schema.ValueProperties["SearchName"]).MaxLength;

            strFirstName = this.FirstName;
            strLastName = this.LastName;

            strCompName = CustomerCommon.HelperObject.ConcatenateSearchNameComponents("", strFirstName, "", strLastName, "", "");

            if (strCompName.Length > nFieldLength)
            {
                //drop the first and middle names...
                strCompName = strLastName;

                if (strCompName.Length > nFieldLength)
                {
                    //Truncate to the new length!
                    strCompName = strCompName.Substring(0, nFieldLength);
                }
            }

            //Since this is a read-only control on the UI and on-screen processing, need to set these 0 so that it writes.
            var colProperty = ((PropertyInfoList)((PropertyInfoList)this.Schema).Schema)["SearchName"];
            // SearchName is read-only on insert and update, so it is opened only for this
            // assignment and locked again after. If the setter throws, the flags stay open.
            colProperty.IsReadOnly.OnInsert = false;
            colProperty.IsReadOnly.OnUpdate = false;

            this.SearchName = strCompName;

            colProperty.IsReadOnly.OnInsert = true;
            colProperty.IsReadOnly.OnUpdate = true;
        }

        /// <summary>
        /// Tries full first and last name, then first initial and last name, then last name alone,
        /// and cuts the last result to the field length if it still does not fit.
        /// </summary>
        protected override void ComputeLabelName()
        {
            int ctrl = 0;
            string strCompName = string.Empty;
            string tmpfirst = string.Empty;
            string tmpmiddle = string.Empty;
            string tmplast = string.Empty;
            string tmpsuffix = string.Empty;
            int nFieldLength = ((StringValuePropertyInfo)this.Schema.ValueProperties["LabelName"]).MaxLength;

            tmpfirst = this.FirstName;
            tmplast = this.LastName;

            strCompName = CustomerCommon.HelperObject.ConcatLabelNameORSalutationComponents("", tmpfirst, "", tmplast, "", "");

            // Trim only guards the check. A first name made of spaces is not empty, so its initial
            // is a space. A null FirstName throws here.
            if (tmpfirst.Trim().Length == 0)
            {
                tmpmiddle = "";
            }
            else
            {
                // tmpmiddle holds the first initial, not a middle name, and is used in the first
                // fallback.
                tmpmiddle = tmpfirst.Substring(0, 1);
            }

            if (strCompName.Length > nFieldLength)
            {
                for (ctrl = 1; ctrl <= 2; ctrl++)
                {
                    switch (ctrl)
                    {
                        case 1:
                            strCompName = CustomerCommon.HelperObject.ConcatLabelNameORSalutationComponents("", tmpmiddle, "", tmplast, "", "");
                            break;
                        case 2:
                            strCompName = CustomerCommon.HelperObject.ConcatLabelNameORSalutationComponents("", "", "", tmplast, "", "");
                            break;
                    }

                    if (strCompName.Length <= nFieldLength)
                    {
                        this.LabelName = strCompName;
                        break;
                    }
                }

                if (strCompName.Length > nFieldLength)
                {
                    this.LabelName = strCompName.Substring(0, nFieldLength);
                }
            }
            else
            {
                this.LabelName = strCompName;
            }
        }

        //from the person name details
        protected override void ComputeLastFirstName()
        {
            System.Text.StringBuilder TempString = null;
            int nFieldLength = 0;
            string strFirstName = null;
            string strLastName = null;

            nFieldLength = ((StringValuePropertyInfo)this.Schema.ValueProperties["LastFirstName"]).MaxLength;

            strLastName = this.LastName;
            strFirstName = this.FirstName;

            try
            {
                TempString = new System.Text.StringBuilder();

                //LastName
                TempString.Append(strLastName);

                //FirstName
                if (!string.IsNullOrEmpty(strFirstName.Trim()))
                {
                    TempString.Append(", ");
                    TempString.Append(strFirstName);
                }

                //If this is all good, get out of here!
                if (TempString.ToString().Length <= nFieldLength)
                {
                    this.LastFirstName = TempString.ToString();

                    return;
                }

                //Second, try with just the first initial...
                TempString = new System.Text.StringBuilder();

                //LastName
                TempString.Append(strLastName);

                //FirstName
                if (!string.IsNullOrEmpty(strFirstName.Trim()))
                {
                    TempString.Append(", ");
                    TempString.Append(strFirstName.Substring(0, 1));
                }
                else
                {
                    // With no first name, this Substring throws when the last name is shorter than
                    // the field length. It is reached only after the full form was already found
                    // too long.
                    this.LastFirstName = TempString.ToString().Substring(0, nFieldLength);

                    return;
                }

                //If this is all good, get out of here!
                if (TempString.ToString().Length <= nFieldLength)
                {
                    this.LastFirstName = TempString.ToString();

                    return;
                }

                //Third, try with just the Last Name	
                TempString = new System.Text.StringBuilder();

                //LastName
                TempString.Append(strLastName);

                if (TempString.ToString().Length > nFieldLength)
                {
                    this.LastFirstName = TempString.ToString().Substring(0, nFieldLength);
                }
                else
                {
                    this.LastFirstName = TempString.ToString();
                }

                return;
            }
            catch (Exception ex)
            {
                // Rethrowing with "throw ex" resets the stack trace to this method.
                throw ex;
            }
            finally
            {
                TempString = null;
            }
        }

        //need to overwrite the the function in the IndividualAddressManagement class
        //because the relationship don't know that we have extended this class
        public override Milerel.API.Generated.CustomerInfo.CustomerAddressDetail CreateDefaultAddress()
        {
            // Sends the call to the helper so the subgroup type is used, since the base relation
            // would not know about this class.
            return CustomerCommon.HelperObject.CreateDefaultAddress(this);
        }

        public override bool DeleteCustomerAddress(long CusAddressId, string AddressType)
        {
            bool blnAddressDeleted = CustomerCommon.HelperObject.DeleteCustomerAddress(this, CusAddressId, AddressType, ref _AddressIdString, ref _AddressTypeString);

            //Set the dirty flag for the M/S to force saving the record...
            if (blnAddressDeleted)
            {
                // Marks the customer dirty so the address deletion is saved even when no field of
                // the customer itself changed.
                CustomerCommon.HelperObject.MakeCustomerDirty(this);
            }

            return blnAddressDeleted;
        }

        //check if Master/SubGroup Management tries to create a duplicated customer.
        //1. If users try to create a subgroup Customer base on an existing Individual customer
        //2. If users try to create two or more subgroup Customers with the same name
        public override void ValidateDuplicateCustomer()
        {
            // Passes the starting master ID so the helper can tell a changed ID from the record's
            // own.
            CustomerCommon.HelperObject.ValidateDuplicateCustomer(this, strOriginalMasterCustomerID);
        }

        private DataSet ReturnDataTableQuery(SimpleRequest pSelectRequest)
        {
            logger.Debug("Start/Stop method: ReturnDataTableQuery");
            return Common.ReturnDataTableQuery(pSelectRequest, this);
        }

        static Logger logger = LogManager.GetLogger("Milerel.API.Base");

        #endregion
    }
}
