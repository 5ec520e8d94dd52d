using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;
using System;
using TIMSS.Enumerations;

namespace Milerel.API.Base.CustomerInfo
{

    /// <summary>
    /// CustomerAlias is a subclass of the CustomerAlias generated class.
    /// 
    /// CUSTOMER_ALIAS BusinessObject details:
    /// Customer alias object deals with the aliases of the customer. 
    /// ___________________
    /// </summary>
    /// 
    [Serializable]
    public class CustomerAlias : Milerel.API.Generated.CustomerInfo.CustomerAlias
    {
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #region constructors
        #region Serialization

        /// <summary>
        /// Deserialize (Deep clone) this BusinessObject.
        /// If the base class overrides this constructor, then this must as well.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        public CustomerAlias(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        #endregion

        public CustomerAlias()
            : base()
        { }

        public CustomerAlias(Milerel.API.Core.BusinessObjectCollection Container) : base(Container) { }
        public CustomerAlias(Milerel.API.Core.BusinessObjectCollection Container, System.Data.DataRow Row)
            : base(Container, Row)
        { }
        public CustomerAlias(Milerel.API.Core.Schema Schema)
            : base(Schema)
        { }

        #endregion

        #region functions

        /// <summary>
        /// This method is called when saving the object. It fires the business rule validations.
        /// </summary>
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");
            base.Validate();
            AssertCannotModifyAliasIssue();
            _logger.Debug("End method: Validate");
        }
        /// <summary>
        /// Sets certain fields when a new CustomerAlias row is being added to the Collection.
        /// </summary>
        public override void SetDefaults()
        {
            base.SetDefaults();
            // -1 marks a row that has not been given a sequence yet, which keeps it apart from the
            // primary alias, sequence 0.
            CustomerAliasSeq = -1;
        }
        /// <summary>
        /// When a customer alias is deleted, a primary alias cannot be deleted.
        /// </summary>
        public override bool CanDelete
        {
            get
            {
                // Any earlier result is cleared first, so the issue reflects only the current
                // check.
                ValidationIssues.Remove(IssueBase.GetIssueKey("CANNOT_DELETE_PRIMARY_ALIAS_ISSUE", this, "DeletePrimaryAlias"));
                // A saved alias with sequence 0 is the primary and is never deletable; a new row
                // with sequence 0 goes on to the base rule.
                if (this.IsNewObjectFlag == false && CustomerAliasSeq == 0)
                {
                    ValidationIssues.Assert(true, new IssueBase("CANNOT_DELETE_PRIMARY_ALIAS_ISSUE", this, "DeletePrimaryAlias"));
                    return false;
                }
                return base.CanDelete;
            }
        }
        /// <summary>
        /// AssertCannot modify alias issue
        /// </summary>
        /// <returns></returns>
        protected virtual bool AssertCannotModifyAliasIssue()
        {
            _logger.Debug("Start method: AssertCannotModifyAliasIssue");
            // Removed first so a row that is no longer blocked stops carrying the issue from an
            // earlier validation.
            ValidationIssues.Remove(IssueBase.GetIssueKey("CANNOT_MODIFY_ALIAS_ISSUE", this, "ModifyAlias"));
            // Only new or modified rows are checked; an unchanged primary alias raises nothing.
            if (ObjectState == BusinessObjectState.Modified || ObjectState == BusinessObjectState.Added)
            {
                // Sequence 0 marks the primary alias, which may not be added or changed through
                // this object.
                if (CustomerAliasSeq == 0)
                {
                    ValidationIssues.Assert(true, new IssueBase("CANNOT_MODIFY_ALIAS_ISSUE", this, "ModifyAlias"));
                    _logger.Debug("End method: IsRowSavedAndDefault");
                    return true;
                }
            }
            _logger.Debug("End method: AssertCannotModifyAliasIssue");
            return false;
        }

        #endregion

    }
}
