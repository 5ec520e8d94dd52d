using System.Web.Mvc;
using System.Web.Configuration;
using System.Web;
using System.Security.Claims;
using Milerel.API.Core;

using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Controllers.Core
{
    /// <summary>
    /// Base repository input parameter(Pass it through Controller to Repository)
    /// </summary>
    public class BaseRepositoryInputParamType
    {
        #region Properties

        /// <summary>
        /// This is an optional parameter where it is currently used in contributions
        /// </summary>
        public string VMPath { get; set; }
        /// <summary>
        /// Together with SubCustomerId these identify the customer the request is about.
        /// </summary>
        public string MasterCustomerId { get; set; }
        /// <summary>
        /// An int, so it defaults to 0 when not set.
        /// </summary>
        public int SubCustomerId { get; set; }

        /// <summary>
        /// UserName
        /// </summary>
        public string UserID { get; set; }

        /// <summary>
        /// OrgID
        /// </summary>
        public string ORGID { get; set; }

        /// <summary>
        /// OrgUnitID
        /// </summary>
        public string ORGUNITID { get; set; }

        /// <summary>
        /// PersistState
        /// </summary>
        public bool PersistState { get; set; }

        /// <summary>
        /// ViewModelGuid
        /// </summary>
        public string ViewModelGuid { get; set; }

        #endregion
        #region Constructors

        /// <summary>
        /// Parameterless so the type can be built with an object initializer or by model binding.
        /// </summary>
        public BaseRepositoryInputParamType()
        {
        }

        #endregion
    }
}
