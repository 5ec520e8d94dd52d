/*
 * Opens, closes and posts an accounting batch, and builds a summary view of one batch. The three
 * batch-action methods each hand TryBatchAction a deferred call on the first batch, with the view
 * model, the persist flag and both session keys, so every action runs through that one shared
 * wrapper. GetSummaryViewModel fetches its view model under a guid-scoped key and stamps the
 * context values on it. It then queries batches by the context's batch, copies the header and
 * detail rows when exactly one matches, and writes the model back to the session when persistState
 * is set.
 */
namespace Milerel.Web.Repositories.Generated.Base
{
    using System.Collections.Generic;
    using System.Linq;
    using Milerel.API.Core;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Generated.AccountingBatch;
    using TIMSS.Enumerations;

    public partial class AccountingBatchRepository : BaseControllerRepository, Milerel.Web.Repositories.Generated.Interfaces.IAccountingBatchRepository
    {
        private void OpenBatch(ValidationViewModel viewModel, API.Generated.AccountingInfo.ARBatches batches, bool persistState, string vmSessionKey, string collectionSessionKey)
        {
            // The lambda reads batches[0] only when TryBatchAction invokes it, so the collection
            // must hold at least one batch at that moment.
            TryBatchAction(viewModel, batches, () => batches[0].OpenBatchForEdit(), persistState, vmSessionKey, collectionSessionKey);
        }

        private void CloseBatch(ValidationViewModel viewModel, API.Generated.AccountingInfo.ARBatches batches, bool persistState, string vmSessionKey, string collectionSessionKey)
        {
            TryBatchAction(viewModel, batches, () => batches[0].CloseEditingBatch(), persistState, vmSessionKey, collectionSessionKey);
        }

        private void PostBatch(ValidationViewModel viewModel, API.Generated.AccountingInfo.ARBatches batches, bool persistState, string vmSessionKey, string collectionSessionKey)
        {
            TryBatchAction(viewModel, batches, () => batches[0].PostBatch(), persistState, vmSessionKey, collectionSessionKey);
        }

        /// <summary>
        /// The batch the context names: its header and, per receipt type, its control count and
        /// amounts against those calculated from its receipts. A batch not found leaves only the id.
        /// </summary>
        public BatchSummaryInfoModel GetSummaryViewModel(string vmPath, bool persistState, BatchSummaryInfoModel contextData)
        {
            // For guid "g1" the key is SessionKey + ".g1", so each open summary keeps its own
            // session slot.
            string vmSessionKey = $"{SessionKey}.{contextData.ViewModelGuid}";
            var viewModel = FetchModel<BatchSummaryInfoModel>(persistState, vmSessionKey);
            // These three values are set after the fetch, so the context's guid, path and batch
            // replace whatever the fetched model held.
            viewModel.ViewModelGuid = contextData.ViewModelGuid;
            viewModel.VmPath = vmPath;
            viewModel.Batch = contextData.Batch;

            // The business context comes from contextData's user and organization, not from the
            // repository's own, and the query filters on the batch value from the context.
            var boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(false, null,
                new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                NamespaceEnum.AccountingInfo, new Dictionary<string, string> { { "Batch", contextData.Batch } });
            // Exactly one match is required: two matching batches also leave the header and detail
            // fields unset.
            if (boarchs.Count == 1)
            {
                var batch = boarchs[0];
                viewModel.BatchDate = batch.BatchDate;
                viewModel.PostDate = batch.PostDate;
                viewModel.BatchStatusCode = batch.BatchStatusCode;
                // Both descriptions come from code-detail lookups on the batch's status and type
                // codes, not from stored text.
                viewModel.BatchStatusDesc = batch.GetCodeDetail("BatchStatusCode").Description;
                viewModel.BatchTypeCode = batch.BatchTypeCode;
                viewModel.BatchtTypeDesc = batch.GetCodeDetail("BatchTypeCode").Description;
                viewModel.BatchtDesc = batch.Comments;
                viewModel.PosFlag = batch.PosFlag;
                viewModel.PosCountryCode = batch.PosCountryCode;
                viewModel.PosCity = batch.PosCity;
                viewModel.PosState = batch.PosState;
                viewModel.PosCounty = batch.PosCounty;
                viewModel.PosZipCode = batch.PosPostalCode;
                viewModel.PosWarehouseId = batch.PosWarehouseId;
                // Every detail becomes one row. Each amount is formatted with that detail's own
                // currency code, so rows in different currencies are formatted independently.
                viewModel.BatchDetailInfo = batch.Details.Cast<API.Generated.AccountingInfo.ARBatchDetail>().Select(d => new BatchSummaryDetailInfoModel
                {
                    ReceiptType = d.ReceiptTypeCode,
                    ReceiptTypeDesc = d.ReceiptTypeDescription,
                    ReceiptGLAccount = d.DebitAccount,
                    ControlCount = d.ControlCount,
                    ControlCalculatedCount = d.CalculatedCount,
                    ControlCountDiff = d.DifferenceCount,
                    BaseControlAmount = GetFormattedDecimalValue(d.BaseControlAmount, d.CurrencyCode),
                    BaseControlCalculatedAmount = GetFormattedDecimalValue(d.BaseCalculatedAmount, d.CurrencyCode),
                    BaseControlAmountDiff = GetFormattedDecimalValue(d.BaseDifferenceAmount, d.CurrencyCode),
                    ActualControlAmount = GetFormattedDecimalValue(d.ActualControlAmount, d.CurrencyCode),
                    ActualControlCalculatedAmount = GetFormattedDecimalValue(d.ActualCalculatedAmount, d.CurrencyCode),
                    ActualControlAmountDiff = GetFormattedDecimalValue(d.ActualDifferenceAmount, d.CurrencyCode)
                }).ToList();
            }

            // The model is stored even when no batch matched, so a later fetch under this key
            // finds only the context values.
            if (persistState)
                State.Session.Set(vmSessionKey, viewModel);
            return viewModel;
        }
    }
}
