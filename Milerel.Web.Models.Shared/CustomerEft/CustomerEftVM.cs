/*
 * Holds one customer bank account used for electronic funds transfer, with three lookup lists that
 * feed its account type, prenote status and account status choices. Each mapped property carries
 * an ApiMap name equal to its own name; the lookup lists and the navigation strings at the end
 * carry none.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.CustomerEft
{
    [Serializable]
    public class CustomerEftVM: BaseSharedViewModel
    {
       /// <summary>
       /// All three lookup lists are created empty, so a view can bind them before they are loaded;
       /// the navigation strings are not set and start null.
       /// </summary>
       public CustomerEftVM ()
        {
            AcctTypeList = new List<LookUpTypeViewModel>();
            PrenoteStatusList = new List<LookUpTypeViewModel>();
            BankAcctStatusList = new List<LookUpTypeViewModel>();
        }


        [ApiMap("MasterCustomerId")]
        public string MasterCustomerId { get; set; }


        [ApiMap("SubCustomerId")]
        public int SubCustomerId { get; set; }


        [ApiMap("CustomerEftInfoId")]
        public long CustomerEftInfoId { get; set; }


        [ApiMap("AccountDescription")]
        public string AccountDescription { get; set; }


        [ApiMap("AccountTypeCode")]
        public string AccountTypeCode { get; set; }


        [ApiMap("BankAccountNumber")]
        public string BankAccountNumber { get; set; }


        [ApiMap("BankAccountStatusCode")]
        public string BankAccountStatusCode{get;set;}



        /// <summary>
        /// Not nullable, so an unset status date reads as DateTime.MinValue rather than null,
        /// unlike the begin, end and prenote dates below.
        /// </summary>
        [ApiMap("BankAccountStatusDate")]
        public DateTime BankAccountStatusDate { get; set; }
        
        
        [ApiMap("BankName")]
        public string BankName { get; set; }


        [ApiMap("BeginDate")]
        public DateTime? BeginDate{get;set;}



        [ApiMap("EndDate")]
        public DateTime? EndDate { get; set; }
       
        
        [ApiMap("PrenoteDate")]
        public DateTime? PrenoteDate { get; set; }
        
        
        [ApiMap("PrenoteStatusCode")]
        public string PrenoteStatusCode { get; set; }
        
        
        [ApiMap("RoutingNumber")]
        public string RoutingNumber { get; set; }


        public List<LookUpTypeViewModel> AcctTypeList { get; set; }
        public List<LookUpTypeViewModel> PrenoteStatusList { get; set; }
        public List<LookUpTypeViewModel> BankAcctStatusList { get; set; }


        /// <summary>
        /// These five strings have no ApiMap and are not set by the constructor, so each stays null
        /// until a caller assigns it.
        /// </summary>
        public string TargetEventName { get; set; }
        public string BackLinkText { get; set; }
        public string TargetContainerID { get; set; }
        public string SharedViewModelGuid { get; set; }
        public string ObjectID { get; set; }
    }
}
