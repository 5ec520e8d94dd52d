/*
 * Extends a generated order subscription row so that changes to customer, address, product and
 * opt-out keep related fields in step, and so that it can move a print or digital edition to its
 * related alternate edition. The property setters feed ValidateAndSetAddressInfo and
 * GetEmailAddress, which recompute the address type and the digital email from the customer's
 * loaded data. TransferToAlternateEdition calls GetAlternateProduct, which fills
 * _AlternateProduct, before CreateAlternateProduct reads it. The transfer code takes the values
 * "N" or empty (not transferred), "T" (source) and "F" (alternate). CanDelete and ResetTrasferInfo
 * undo the "T" mark on a sibling row in the same container.
 */
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Data.Common;
using System.Runtime.Serialization;
using System.Web;
using System.Data.SqlClient;
using TIMSS.API.Core;
using TIMSS.Enumerations;
using TIMSS.Common;

namespace Milerel.API.Base.OrderInfo
{
   [Serializable]
    public class OrderMembershipSubscription : Milerel.API.Generated.OrderInfo.OrderMembershipSubscription
    {
      /// <summary>
      /// Filled by GetAlternateProduct and read by CreateAlternateProduct, so a transfer must look
      /// up the product before creating the row.
      /// </summary>
      private Int64 _AlternateProduct;
      /// <summary>
      /// Kept in this private field, not in the base property storage, and read by CanDelete to
      /// skip the removal prompt.
      /// </summary>
      private Boolean _IsMarkedForDelete;
      private string _SubscriberName = string.Empty;
      /// <summary>
      /// Holds the digital email that GetEmailAddress computes; it is not read from the base row.
      /// </summary>
      private string _DigitalSubscriptionEmailAddress = string.Empty;
      private string _ProductName = string.Empty;
      

      public OrderMembershipSubscription(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
			// NOTE:
			// do not add any code here.  this constructor is called automatically by the
			// runtime when an object is deserialized.
		}

		public OrderMembershipSubscription() : base()
		{
		}

        public OrderMembershipSubscription(Milerel.API.Core.BusinessObjectCollection Container) : base(Container)
		{
		}

        public OrderMembershipSubscription(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

        public OrderMembershipSubscription(Milerel.API.Core.Schema Schema) : base(Schema)
		{
		}
      public override void Validate()
      {
         base.Validate();
         // Only new rows take the back-issues flag from the matching rate code; saved rows keep
         // their stored value.
         if (IsNewObjectFlag) { BackIssuesFlag = GetBackIssueFlag(); }
         // Clears the delete and transfer issues so they stay only on the call that raised them.
         ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SUB_BENEFIT_CANNOT_BE_DELETED", this));
         ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SUBSCRIPTION_ALREADY_TRANSFERRED", this));
         ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this));


      }
      public override void SetDefaults()
      {
         base.SetDefaults();
         // A new row starts with no opt-out date, in step with the OptedOut setter that clears the
         // date whenever the flag is false.
         SetNull("OptedOutDate");


      }


      public override bool OptedOut
      {
         get
         {
            return base.OptedOut;

         }
         set
         {
            base.OptedOut = value;
            if (value)
            {

               // A row marked "T" has already been transferred away, so the flag is forced back to
               // false and no date is stamped.
               if (this.TransferPrintDigitalCode == "T")
               {
                  base.OptedOut = false;
               }
               else
               {
                  // Keeps only the date part of the server time.
                  OptedOutDate = Global.ServerDateTime.Date;
               }
            }
            else
            {
               base.SetNull("OptedOutDate");
            }
         }
      }
      public override void OnFillComplete()
      {
         base.OnFillComplete();

         // Fills the private email field once the row is loaded, since nothing in the data row
         // sets it.
         DigitalSubscriptionEmailAddress = GetEmailAddress(this);
      }
      public override string SubscriberName
      {
         get
         {
            // When Customer is null, the last cached name is returned, which is empty until a
            // customer has been seen.
            if (this.Customer != null)
               _SubscriberName = this.Customer.LabelName;

            return _SubscriberName;
        }
      }

      public override bool RefreshDigitalEmailAddress
      {
         get
         {
            return base.RefreshDigitalEmailAddress;
         }
         set
         {
            // Setting true reloads the communications, recomputes the email and resets the flag to
            // false; setting false does nothing.
            if (value == true)
            {
               // Fill the communications collection to make sure we have the latest.
               Customer.Communications.Fill(false, true, false);
               DigitalSubscriptionEmailAddress = GetEmailAddress(this);
               base.RefreshDigitalEmailAddress = false;
            }
         }
      }

      public override string DigitalSubscriptionEmailAddress
      {

         get
         {

            return this._DigitalSubscriptionEmailAddress;
         }
         set
         {

            this._DigitalSubscriptionEmailAddress = value;
         }

      }

      public override string SubscriptionProductName
      {
         get
         {
            if (this.Product != null)
                _ProductName = this.Product.ShortName;
            return _ProductName;
         }

      }
      public override string MasterCustomerId
      {

         get
         {
            return base.MasterCustomerId;
         }
         set
         {
            base.MasterCustomerId = value;
            // Reset before the address lookup; the SubCustomerId setter skips its own lookup for
            // 0, so the lookup below runs once against the new customer's primary address.
            SubCustomerId = 0;
            ValidateAndSetAddressInfo();
         }

      }

      public override long CustomerAddressId
      {
         get
         {

            return base.CustomerAddressId;
         }

         set
         {
            // The value is dropped if no customer is loaded, because the lookup needs
            // Customer.AddressDetails.
            if (this.Customer != null)
            {
               base.CustomerAddressId = value;
               // Passes true so the chosen address is looked up, not replaced by the primary one.
               ValidateAndSetAddressInfo(true);
            }
         }
      }

      public override long SubProductId
      {
         get
         {
            return base.SubProductId;
         
         }
         set
         {
           base.SubProductId = value;
           
           // Only new rows recompute the email, since the digital edition check depends on the
           // product just set.
           if (this.IsNewObjectFlag)
           {
             DigitalSubscriptionEmailAddress = GetEmailAddress(this);
           }
         }
      }
      public override int SubCustomerId
      {
         get
         {
            return base.SubCustomerId;
         }
         set
         {
            base.SubCustomerId = value;
            // Skips the lookup when no master id is set or the value is 0, which is how the
            // MasterCustomerId setter avoids a second lookup.
            if (MasterCustomerId.Length > 0 && value > 0)
            {
               ValidateAndSetAddressInfo();
            }
         }
      }


      public override bool IsMembershipAssociateActive
      {
          get
          {
              //Membership associate status is inactive if associate membership has been cancelled
              if (MembershipAssociateInfo != null)
              {
                  // Inactive only when associate data exists and its status is not "ACTIVE"; with
                  // no associate data the result is true.
                  if (!TIMSS.Common.Utilities.StringsEqual(MembershipAssociateInfo.AssociateStatusCode, "ACTIVE"))
                      return false;
              }
              return true;
          }
      }

      public override bool CanDelete
      {
         get
         {
            bool Result = base.CanDelete;


            //Remove subscription delete issue as item can be deleted by setting IsMarkedForDelete flag
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_ON_SUBSCRIPTION_REMOVAL_ISSUE", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SUB_BENEFIT_CANNOT_BE_DELETED", this));

           

            // The checks below apply only to saved rows not already marked for delete; new or
            // marked rows keep the base result.
            if (Result && !IsMarkedForDelete && !this.IsNewObjectFlag)
            {

               // A source row with code "T" cannot be deleted while its alternate exists.
               if (this.TransferPrintDigitalCode == "T")
               {
                  ValidationIssues.Assert(true, new IssueBase("ORD_SUB_BENEFIT_CANNOT_BE_DELETED", this));
                  Result = false;
               }
               else
               {
                  string ResponseValue = "";

                  string ResponseIssueKey = IssueBase.GetIssueKey("ORD_ON_SUBSCRIPTION_REMOVAL_ISSUE", this);

                  // Asks the caller the yes/no removal question; Result changes only when the
                  // handler returns true, and becomes true for "no" or an empty answer.
                  if (ValidationIssues.HandleResponseRequiredIssue(ResponseIssueKey, ref ResponseValue, new string[] { "" }, new string[] { "yes", "no" }))
                  {
                     Result = (ResponseValue.ToLower() == "no" || ResponseValue == "");
                  }
               }
            }

            if (Result && !IsMarkedForDelete)
            {
               // Once deletion is allowed, the sibling row this one was transferred from is
               // unmarked so it can be transferred again.
               ResetTrasferInfo();
            }


            return Result;
         }

      }

      /// <summary>
      /// Returns the first EMAIL entry flagged for digital subscription; if there is none, the last
      /// primary EMAIL entry; otherwise empty. Products without a digital edition always get empty.
      /// </summary>
      private string GetEmailAddress(OrderMembershipSubscription oMbrSubscription)
      {
         string NonDonorDiscountedEmailAddress = string.Empty;
         string EmailAddress = string.Empty;
         if (SubProductId > 0 && oMbrSubscription.Product.SubscriptionProduct.DigitalEditionFlag)
         {

            foreach (CustomerCommunication item in oMbrSubscription.Customer.Communications.Expand())
            {
               if (item.CommTypeCode == "EMAIL")
               {
                  if (item.UseForDigitalSubscriptionFlag)
                  {
                     EmailAddress = item.FormattedPhoneAddress;
                     // The first flagged address wins, so the loop stops here.
                     break;
                  }
                  else
                  {
                     if (item.PrimaryFlag)
                        NonDonorDiscountedEmailAddress = item.FormattedPhoneAddress;
                  }
               }
            }

            // A flagged address overrides any primary one found before the break.
            if (EmailAddress.Length > 0)
            NonDonorDiscountedEmailAddress = EmailAddress;
         }
         return NonDonorDiscountedEmailAddress;
      }

      private void ResetTrasferInfo()
      {
         ListDictionary keys = new ListDictionary();

         keys.Add("MasterCustomerID", MasterCustomerId);
         keys.Add("SubCustomerID", SubCustomerId);
         keys.Add("SubProductID", TransferFromToProductId);

         // Finds a sibling in the same container with the same customer whose product is this
         // row's transfer partner; if none is found, nothing is changed.
         Milerel.API.Generated.OrderInfo.OrderMembershipSubscription oFromProduct = ((OrderMembershipSubscriptions)this.Container).Find(x => x.MasterCustomerId == this.MasterCustomerId && x.SubCustomerId == this.SubCustomerId && x.SubProductId == this.TransferFromToProductId);
         if (oFromProduct != null)
         {
            // "N" makes the sibling pass the untransferred check in TransferToAlternateEdition
            // again.
            oFromProduct.TransferPrintDigitalCode = "N";
            oFromProduct.TransferFromToProductId = 0;
         }
      }

      public override bool TransferToAlternateEdition()
      {
       bool TransferProcessed = false;

       ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SUBSCRIPTION_ALREADY_TRANSFERRED", this));
       ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this));


       // Opted-out rows are refused before any product lookup, and the result stays false.
       if (OptedOut)
       {
          ValidationIssues.Assert(true, new IssueBase("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null, new string[] { "The product you are trying to transfer has been opted out. Please Opt-in before you proceed to transfer this edition to an alternate edition." }));
          return TransferProcessed;
       }

       // Only rows not yet transferred ("N" or empty) may proceed; "T" or "F" raises the
       // already-transferred issue.
       if (TransferPrintDigitalCode == "N" || TransferPrintDigitalCode.Length == 0)
       {
        // GetAlternateProduct must run first because it sets _AlternateProduct, which
        // CreateAlternateProduct copies.
        if ((GetAlternateProduct()) > 0)
        {
         CreateAlternateProduct();
         TransferProcessed = true;
        }
        else
        {
         ValidationIssues.Assert(true, new IssueBase("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", this, null, new string[] { "Alternate product for this edition does not exists. Alternate product must exists to transfer." }));
        }
       }
       else
       {
        ValidationIssues.Assert(true, new IssueBase("ORD_SUBSCRIPTION_ALREADY_TRANSFERRED", this));
       }

       return TransferProcessed;

      }
      private void CreateAlternateProduct()
      {
       OrderMembershipSubscription NewOrderMembershipSubscription = null;

       // The new row is added to this row's container, which is where ResetTrasferInfo later looks
       // for it.
       NewOrderMembershipSubscription = (OrderMembershipSubscription) this.Container.Add();

       NewOrderMembershipSubscription.OrderNumber = OrderNumber;
       NewOrderMembershipSubscription.OrderLineNumber = OrderLineNumber;
       NewOrderMembershipSubscription.MasterCustomerId = MasterCustomerId;
       // Set after MasterCustomerId, whose setter resets SubCustomerId to 0.
       NewOrderMembershipSubscription.SubCustomerId = SubCustomerId;
       NewOrderMembershipSubscription.SubProductId = _AlternateProduct;
       NewOrderMembershipSubscription.SubRateStructure = SubRateStructure;
       NewOrderMembershipSubscription.SubRateCode = SubRateCode;
       // Copying the address goes through the override setter and runs a lookup of that specific
       // address on the new row.
       NewOrderMembershipSubscription.CustomerAddressId = CustomerAddressId;
       NewOrderMembershipSubscription.AddressTypeCode = AddressTypeCode;
       NewOrderMembershipSubscription.BackIssuesFlag = BackIssuesFlag;
       NewOrderMembershipSubscription.ShipViaCode = ShipViaCode;
       NewOrderMembershipSubscription.OptedOut = false;
       // Setting OptedOut to false already clears the date; the line after then writes the minimum
       // date.
       NewOrderMembershipSubscription.OptedOutDate = DateTime.MinValue;
       NewOrderMembershipSubscription.Comments = Comments;

       // If the original edition has no fulfilled issue yet, the original is just marked for
       // delete; otherwise both rows are kept and linked.
       if (((OrderDetail)this.OrderDetail).IsIssueAlreadyFulfilled(this.SubProductId) == false)
       {
        this.IsMarkedForDelete = true;
        NewOrderMembershipSubscription.TransferPrintDigitalDate = Global.ServerDateTime;        
       }
       else
       {
        // The new row gets "F" and points back at the original, which gets "T" and points at the
        // alternate, so each can find its partner.
        NewOrderMembershipSubscription.TransferFromToProductId = this.SubProductId;
        NewOrderMembershipSubscription.TransferPrintDigitalCode = "F";
        this.TransferPrintDigitalDate = Global.ServerDateTime;
        this.TransferPrintDigitalCode = "T";
        this.TransferFromToProductId = this._AlternateProduct;
       }
       // Only digital-only alternates get email setup; print or mixed editions skip it.
       if (NewOrderMembershipSubscription.Product.SubscriptionProduct.DigitalEditionFlag && !NewOrderMembershipSubscription.Product.SubscriptionProduct.PrintEditionFlag)
       {
            // Email notification is switched on unless the product lets subscribers opt out of
            // alerts.
            if (!NewOrderMembershipSubscription.Product.SubscriptionProduct.ProvideEmailAlertOptOut)
                NewOrderMembershipSubscription.EmailNotificationForDigitalSubscriptionFlag = true;

        NewOrderMembershipSubscription.DigitalSubscriptionEmailAddress = GetEmailAddress(NewOrderMembershipSubscription);
       }
      }

      public override bool IsMarkedForDelete
      {
         get
         {
            return this._IsMarkedForDelete;
         }
         set
         {

            this._IsMarkedForDelete = value;
         }

      }

      /// <summary>
      /// Scans the product's relations for a "SUB_PRINT_DIGITAL" link from the current product that
      /// is active on the order date and whose target the order detail accepts. With no break, the
      /// last match wins, and 0 means none was found.
      /// </summary>
      private Int64 GetAlternateProduct()
      {
         _AlternateProduct = 0;

         //Remove existing issues, if any.
         ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_TRANSFER_PRODUCT_SELECTED", this));




         foreach (BusinessObject oRelation in Product.Relations.Expand())
         {
            ProductRelation prodRelation = (ProductRelation)oRelation;


            // A relation is active when it starts on or before the order date and either has no
            // expiration (DateTime.MinValue) or expires on or after that date.
            if (
                 TIMSS.Common.Utilities.StringsEqual(prodRelation.RelationTypeCode, "SUB_PRINT_DIGITAL") //It's a subscription relationship
                 && //AND
                 prodRelation.ProductId == SubProductId //the rel. is for the current subscription product selected
                 && prodRelation.StartDate <= this.OrderDetail.OrderDate//order date is in the range fo the rel. start-end dates
                 && (prodRelation.ExpirationDate == DateTime.MinValue || prodRelation.ExpirationDate >= this.OrderDetail.OrderDate)
               )
            {
               if (((OrderDetail)this.OrderDetail).IsAlternateEditionProductValid(prodRelation.RelatedProductId))
               {

                  _AlternateProduct = prodRelation.RelatedProductId;
               }

            }






         }

         return _AlternateProduct;
      }

      /// <summary>
      /// Returns the back-issues flag of the product rate code that matches this row's rate
      /// structure and code; it is false when there is no product, no rate codes or no match.
      /// </summary>
      private bool GetBackIssueFlag()
      {
         bool backIssueFlag = false;
         ListDictionary keys = new ListDictionary();
         ProductRateCode subRateCode = null;
         if (Product != null && Product.RateCodes.Count > 0)
         {
            keys.Add("RateStructure", SubRateStructure);
            keys.Add("RateCode", SubRateCode);
            subRateCode = Product.RateCodes.Find(x => x.RateStructure == SubRateStructure && x.RateCode == SubRateCode);
            if (subRateCode != null)
            {
               backIssueFlag = subRateCode.BackIssuesFlag;
            }
         }
         return backIssueFlag;


      }
      /// <summary>
      /// Sets the address type from either the chosen address or the customer's primary address,
      /// then recomputes the digital email.
      /// </summary>
      private void ValidateAndSetAddressInfo(bool AddressManuallyChanged = false)
      {
         bool InvalidAddressKeepDefaultIssue = false;
         string AddressTypeCodeValue = string.Empty;
         string AddressStatusCode = string.Empty;

         if (AddressManuallyChanged & CustomerAddressId!=0)
         {
            CustomerAddressDetail CustomerAddress = Customer.AddressDetails.Find((delegate (CustomerAddressDetail x) { return x.CustomerAddressId == CustomerAddressId; }));
            if (null == CustomerAddress)
            {
               // If the id is not among the loaded addresses, the list is refilled once and
               // searched again.
               Customer.AddressDetails.Fill(false, true, false);
               CustomerAddress = Customer.AddressDetails.Find((delegate (CustomerAddressDetail x) { return x.CustomerAddressId == CustomerAddressId; }));


            }
            if (CustomerAddress == null)
            {
               InvalidAddressKeepDefaultIssue = true;
            }
            else
            {
               this.AddressTypeCode = CustomerAddress.AddressTypeCode;
               AddressStatusCode = CustomerAddress.AddressStatusCode;


            }
         }
         else
         {
            if (Customer.PrimaryAddress == null)
            {
               InvalidAddressKeepDefaultIssue = true;
            }
            else
            {
               // Writes through base so the CustomerAddressId override setter is not run, since
               // that would call this method again.
               base.AddressTypeCode = Customer.PrimaryAddress.AddressTypeCode;
               base.CustomerAddressId = Customer.PrimaryAddress.CustomerAddressId;

               AddressStatusCode = Customer.PrimaryAddress.AddressStatusCode;
            }
         }




         // Runs on every path, including when no address was found.
         DigitalSubscriptionEmailAddress = GetEmailAddress(this);

      }



    }
}
