/*
 * Declares the accounting batch operations that a controller repository must supply, and extends
 * IControllerRepository. Most members take a vmPath string, a persistState flag and a model of the
 * type they work on, and they return a model. The second region takes mostly strings, plus a
 * CRUDViewModel or a detail model, and returns a string, a list of strings or nothing.
 */
using Milerel.Web.Models.Generated.AccountingBatch;
using Milerel.Web.Models.Shared.Search;
using System.Collections.Generic;

namespace Milerel.Web.Repositories.Generated.Interfaces
{
    public interface IAccountingBatchRepository : Controllers.Core.IControllerRepository
    {
        #region Get ViewModels

        HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData);

        DetailViewModel GetDetailViewModel(

            string vmPath, bool persistState, DetailViewModel contextData);

        BatchSummaryInfoModel GetSummaryViewModel(string vmPath, bool persistState, BatchSummaryInfoModel contextData);

        BatchInfoViewModel GetBatchInfoViewModel(string vmPath, bool persistState, BatchInfoViewModel contextData);

        ValidationViewModel GetValidationViewModelViewModel(string vmPath, bool persistState, ValidationViewModel contextData);

        AccountingBatchModel GetAccountingBatchModel(string vmPath, bool persistState, AccountingBatchModel contextData);

        AccountingBatchModel UpdateAccountingBatch(string vmPath, bool persistState, AccountingBatchModel contextData);

        AccountingBatchModel SaveAccountingBatchModel(string vmPath, bool persistState, AccountingBatchModel contextData);

        /// <summary>
        /// Takes a detail model but returns an AccountingBatchModel, the type the batch-level
        /// members return, not the detail type it was given.
        /// </summary>
        AccountingBatchModel DeleteAccountingBatchDetail(string vmPath, bool persistState, AccountingBatchDetailModel contextData);

        AccountingBatchDetailModel GetAccountingBatchDetailModel(string vmPath, bool persistState, AccountingBatchDetailModel contextData);

        AccountingBatchDetailModel SaveAccountingBatchDetailModel(string vmPath, bool persistState, AccountingBatchDetailModel contextData);
        AccountingBatchDetailModel UpdateAccountingBatchDetailModelAndLoadChooser(string vmPath, bool persistState, AccountingBatchDetailModel contextData);
        /// <summary>
        /// Unlike the members above it, takes no model, only vmPath and persistState.
        /// </summary>
        BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
        #endregion
        #region Non provided methods

        string GenerateBatchId(string viewModelGuid, string timeStampString);

        List<string> BatchActions(string Batch);


        /// <summary>
        /// Receives the batch type as a string and the fields as a CRUDViewModel, and returns a
        /// string rather than a model.
        /// </summary>
        string CreateDefaultBatchDetailRecords(string batchType, Web.Models.Shared.CRUD.CRUDViewModel fields);

        void RemoveTemporaryBatchDetail(string sessionDataId);

        /// <summary>
        /// Combines two string codes with a whole detail model and returns the currency as a
        /// string.
        /// </summary>
        string GetBatchDetailCurrency(string receiptTypeCode, string debitAccount, AccountingBatchDetailModel fields);

        #endregion
    }
}
