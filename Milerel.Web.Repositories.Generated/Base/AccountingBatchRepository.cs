/*
 * Serves the accounts-receivable batch screens: it builds view models for the batch lists, a batch
 * header, its detail rows and batch actions, and writes user edits back into ARBatches business
 * objects. Most methods key session state as SessionKey plus the view model guid, with suffixes
 * that separate the view model, the committed batch collection (_APIObj) and a working copy used
 * while one detail row is edited (_APIObjTemp). Header calls load the batch into _APIObj. Detail
 * calls prefer _APIObjTemp and find their row through EditingDetailIndex, and a valid detail save
 * writes the working copy back to _APIObj and drops it. Validation questions make a round trip
 * through shared helpers: answers are copied into the API issues, the operation runs, and
 * unanswered issues go back to the view model.
 */
namespace Milerel.Web.Repositories.Generated.Base 
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using Milerel.API.Core;
	using Milerel.API.Core.Validation;
	using TIMSS.Enumerations;
	using Milerel.Web.Common;
	using Milerel.Web.Common.Models;
	using Milerel.Web.UI.Action;
	using Milerel.Web.Models.Generated.AccountingBatch;
	using Milerel.Web.Repositories;
	using Milerel.Web.Repositories.Generated;
	using Milerel.Web.Repositories.Shared;
	using Milerel.Web.Repositories.Shared.Interfaces;
	using Milerel.Logging;
	using Milerel.Web.Controllers.Core;


	public partial class AccountingBatchRepository : BaseControllerRepository, Milerel.Web.Repositories.Generated.Interfaces.IAccountingBatchRepository
	{
		private Logger _logger = LogManager.GetCurrentClassLogger();
		/// <summary>
		/// Each repository instance creates its own shared, search and chooser helpers.
		/// sharedRepository carries the validation-question cycle used by batch actions, detail
		/// saves and deletes.
		/// </summary>
		private ISharedRepository sharedRepository = new SharedRepository();
		private IAccountingBatchSearchRepository searchRepository = new AccountingBatchSearchRepository();
		/// <summary>
		/// Receives this repository's State lazily in GetXMLGenericLookUpViewModel, the first time
		/// a lookup view model has to be built.
		/// </summary>
		private IChooserRepository chooserRepostiory = new ChooserRepository();


		#region Private Methods

		/// <summary>
		/// Runs one batch operation inside the validation-question cycle. Answers already on the
		/// view model are copied into the batch issues and their keys remembered before the issue
		/// list is cleared. On success, when persistState is set, both session entries are dropped
		/// so the next request starts fresh. On failure, only issues not yet answered go back to
		/// the view model, and the view model and batches are stored so the answers can be replayed
		/// on the next attempt.
		/// </summary>
		private bool TryBatchAction(ValidationViewModel viewModel, API.Generated.AccountingInfo.ARBatches batches, Func<bool> action, bool persistState, string vmSessionKey, string collectionSessionKey)
		{
			sharedRepository.CopyValidationQuestionAnswersToAPI(viewModel.Issues, batches.ValidationIssues);
			var respondedIssueKeys = sharedRepository.GetRespondedIssueKeys(batches);
			// Cleared only after the answers are copied and their keys taken, because both steps
			// read the current issue list.
			viewModel.Issues.Clear();


			if (action())
			{
				if (persistState)
				{
					State.Session.Remove(vmSessionKey);
					State.Session.Remove(collectionSessionKey);
				}

				return true;
			}

			sharedRepository.AddNonRespondedVIsToVM(viewModel.Issues, batches, respondedIssueKeys);

			if (persistState)
			{
				State.Session.Set(vmSessionKey, viewModel);
				State.Session.Set(collectionSessionKey, batches);
			}
			return false;
		}
		/// <summary>
		/// Decides whether another batch that is currently open may be closed so this one can open.
		/// A null or true AskCloseOpenQuestion means the user must be asked. The first call adds a
		/// question naming the open batch and the target and returns false. A later call with that
		/// question answered Yes removes it, sets AskCloseOpenQuestion to false and returns true,
		/// while No or no answer yet returns false. A false AskCloseOpenQuestion returns true at
		/// once.
		/// </summary>
		private bool ContinueToCloseOpenedBatch(ValidationViewModel viewModel, API.Generated.AccountingInfo.ARBatches batches, bool persistState, string vmSessionKey, string collectionSessionKey)
		{
		 if(!viewModel.AskCloseOpenQuestion.HasValue || viewModel.AskCloseOpenQuestion.Value)
		 {
				// The lookup below compares by this issue's Key, so it finds a question left by an
				// earlier request only when the new issue yields the same Key.
				var openedBatchExistsIssue = new API.Core.Validation.IssueBase("BATCH_CURRENTLY_OPEN_BATCH_EXISTS_ISSUE", batches[0], string.Empty, viewModel.CurrentOpenBatch, batches[0].Batch);

				var issue = (Milerel.Web.Models.Shared.ValidationIssues.QuestionIssueViewModel)viewModel.Issues.Find(f => f.IssueKey == openedBatchExistsIssue.Key);
				if (issue == null)
				{
					viewModel.Issues.Add(sharedRepository.ConvertValidationIssue(openedBatchExistsIssue));

					// The question is stored with the batches so the answered form can be matched
					// on the next post.
					if (persistState)
					{
						State.Session.Set(vmSessionKey, viewModel);
						State.Session.Set(collectionSessionKey, batches);
					}
					return false;
				}

				if (string.Equals(issue.SelectedResponse, "Yes", StringComparison.InvariantCultureIgnoreCase) )
				{
					viewModel.Issues.Remove(issue);
					viewModel.AskCloseOpenQuestion = false;

					// Session entries are removed here regardless of persistState, unlike the
					// question branch above.
					State.Session.Remove(vmSessionKey);
					State.Session.Remove(collectionSessionKey);
					return true;
				}
				else if (string.Equals(issue.SelectedResponse, "No", StringComparison.InvariantCultureIgnoreCase))
				{
					// Answering No removes the question and the session state but still returns
					// false, so the target batch is not opened. AskCloseOpenQuestion is left
					// unchanged, so a later attempt asks again.
					viewModel.Issues.Remove(issue);

					State.Session.Remove(vmSessionKey);
					State.Session.Remove(collectionSessionKey);
		}

			  // Reached after a No, or while the question is still unanswered.
			  return false;
			}
		 return true;
		}

	  /// <summary>
	  /// Both posting helpers run MarkUnmarkDeferredBatchForPosting on the first batch through
	  /// TryBatchAction, with true to mark and false to unmark. The success flag is discarded, so
	  /// the outcome shows only through the issues left on the view model and the session state.
	  /// </summary>
	  private void MarkBatchForPosting(ValidationViewModel viewModel, API.Generated.AccountingInfo.ARBatches batches, bool persistState, string vmSessionKey, string collectionSessionKey)
		{
			TryBatchAction(viewModel, batches, () => batches[0].MarkUnmarkDeferredBatchForPosting(true), persistState, vmSessionKey, collectionSessionKey);
	  }

	  private void UnmarkBatchForPosting(ValidationViewModel viewModel, API.Generated.AccountingInfo.ARBatches batches, bool persistState, string vmSessionKey, string collectionSessionKey)
	  {
			TryBatchAction(viewModel, batches, () => batches[0].MarkUnmarkDeferredBatchForPosting(false), persistState, vmSessionKey, collectionSessionKey);
	  }

	  #endregion
		public AccountingBatchRepository()
		: base()
		{
		}
		
		/// <summary>
		/// Builds the landing page lists for the current organisation and unit, both read through
		/// GetAvailableBatches. One list holds the batches the logged-in user may open (AVAILABLE)
		/// and the other holds batches being edited (EDITING). Batch type codes are replaced by
		/// their descriptions from the BatchTypeCode code list.
		/// </summary>
		public HomeViewModel GetHomeViewModel(string vmPath,
				bool persistState,
				HomeViewModel contextData)
		{
		 
			// Keys follow SessionKey.guid, so each view model guid gets its own session entry.
			string vmSessionKey = SessionKey + "." + contextData.ViewModelGuid;
			// create new viewmodel ONLY if this one is not in session
			
		  HomeViewModel viewModel = null;
			// try to get viewmodel from session
			viewModel = FetchModel<HomeViewModel>(persistState, vmSessionKey);
			// Guid and path come from the request even when the model was restored from session.
			viewModel.ViewModelGuid = contextData.ViewModelGuid;
			viewModel.VmPath = vmPath;


			
			var availableBatches = API.Generated.DatabaseInfo.Functions.TableValued.GetAvailableBatches.GetData(new BusinessContext(Web.Common.Utils.LoggedInUserId, Web.Common.Utils.CurrentOrgId, Web.Common.Utils.CurrentOrgUnitId),
					Web.Common.Utils.CurrentOrgId,
					Web.Common.Utils.CurrentOrgUnitId, Web.Common.Utils.LoggedInUserId, "AVAILABLE", false);
			var editBatches = API.Generated.DatabaseInfo.Functions.TableValued.GetAvailableBatches.GetData(new BusinessContext(Web.Common.Utils.LoggedInUserId, Web.Common.Utils.CurrentOrgId, Web.Common.Utils.CurrentOrgUnitId),
					Web.Common.Utils.CurrentOrgId,
					Web.Common.Utils.CurrentOrgUnitId, Web.Common.Utils.LoggedInUserId,"EDITING", false);
						 	  
			// Both lists are rebuilt on every call, so a view model restored from session does not
			// collect rows from earlier calls.
			viewModel.AvailableBatches = new List<global::Milerel.Web.Models.Generated.AccountingBatch.AccountingBatch>();
			viewModel.EditBatches = new List<global::Milerel.Web.Models.Generated.AccountingBatch.AccountingBatch>();


			// Looked up once and reused by both loops. Matching ignores case: a row with type code
			// cash takes the Desc of the list entry whose Code is CASH.
			var batchTypes = GetCodeListByProperty(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID, "AccountingInfo.ARBatches.BatchTypeCode").Collection; 
			foreach (var batchOutput in availableBatches)
			{
			 viewModel.AvailableBatches.Add(new global::Milerel.Web.Models.Generated.AccountingBatch.AccountingBatch(){Batch = batchOutput.Batch, BatchTypeCode = batchTypes.FirstOrDefault(c => c.Code.Equals(batchOutput.BatchTypeCode, StringComparison.InvariantCultureIgnoreCase)).Desc, BatchDate = batchOutput.BatchDate});
			}

			foreach (var batchOutput in editBatches)
			{
			 viewModel.EditBatches.Add(new global::Milerel.Web.Models.Generated.AccountingBatch.AccountingBatch(){Batch = batchOutput.Batch, BatchTypeCode = batchTypes.FirstOrDefault(c => c.Code.Equals(batchOutput.BatchTypeCode, StringComparison.InvariantCultureIgnoreCase)).Desc, BatchDate = batchOutput.BatchDate});
			}

			// save viewmodel to session for next controller
			if (persistState) 
				State.Session.Set(vmSessionKey, viewModel);
			
			return viewModel;
		}
		/// <summary>
		/// Reads the batch named by contextData.Batch straight from the database. Its id and date
		/// are copied only when exactly one batch matches. With no match, the view model keeps
		/// whatever it held.
		/// </summary>
		public DetailViewModel GetDetailViewModel(string vmPath,
				bool persistState,
				DetailViewModel contextData)
		{
		 
			string vmSessionKey = SessionKey + "." + contextData.ViewModelGuid;
			// create new viewmodel ONLY if this one is not in session
			
		  DetailViewModel viewModel = null;
			// try to get viewmodel from session
			viewModel = FetchModel<DetailViewModel>(persistState, vmSessionKey);
			viewModel.ViewModelGuid = contextData.ViewModelGuid;
			viewModel.VmPath = vmPath;


			
			var boarchs = (API.Generated.AccountingInfo.ARBatches)Milerel.Global.GetCollection(new BusinessContext(Web.Common.Utils.LoggedInUserId, Web.Common.Utils.CurrentOrgId, Web.Common.Utils.CurrentOrgUnitId), NamespaceEnum.AccountingInfo, "ARBatches");
			boarchs.Filter.Add("Batch", contextData.Batch); 
			boarchs.Fill();
			
			if (boarchs.Count == 1)
			{
				
					viewModel.Batch = contextData.Batch;
					viewModel.BatchDate = boarchs[0].BatchDate; 
			}

			// save viewmodel to session for next controller
			if (persistState) 
				State.Session.Set(vmSessionKey, viewModel);
			
			return viewModel;
		}
		/// <summary>
		/// Formats an amount with the currency format string from
		/// OrderSearchRepository.GetCurrencyFormat. The doubled braces in the interpolated strings
		/// produce a literal placeholder, so a format of F2 gives ({0:F2}) and {0:F2}. Negative
		/// values are made positive and wrapped in parentheses unless byPassBraket is true. For
		/// example, -20 becomes (20.00) under F2, while zero and positive values use the plain
		/// format.
		/// </summary>
		public static string GetFormattedDecimalValue(decimal val,string currencyCode="",bool byPassBraket=false)
		{
		 string redNumberFormat = $"({{0:{Milerel.Web.Repositories.Shared.OrderSearchRepository.GetCurrencyFormat(currencyCode)}}})";
		 string defaultFormat = $"{{0:{Milerel.Web.Repositories.Shared.OrderSearchRepository.GetCurrencyFormat(currencyCode)}}}";

			return val < 0 && !byPassBraket ? string.Format(redNumberFormat, val * -1) : string.Format(defaultFormat, val);
		}



		/// <summary>
		/// Carries only the batch id, guid and path forward; no batch data is loaded.
		/// </summary>
		public BatchInfoViewModel GetBatchInfoViewModel(string vmPath, bool persistState, BatchInfoViewModel contextData)
		{
			string vmSessionKey = $"{SessionKey}.{contextData.ViewModelGuid}";
			// create new viewmodel ONLY if this one is not in session
			var viewModel = FetchModel<BatchInfoViewModel>(persistState, vmSessionKey);

			viewModel.ViewModelGuid = contextData.ViewModelGuid;
			viewModel.VmPath = vmPath;

			viewModel.Batch = contextData.Batch;

			// save viewmodel to session for next controller
			if (persistState) 
				State.Session.Set(vmSessionKey, viewModel);
			
			return viewModel;
		}



		/// <summary>
		/// Opens one detail row of a batch for editing. The batch collection comes from the
		/// _APIObjTemp working copy when one exists, so unsaved edits survive a reload. Otherwise
		/// it is fetched under _APIObj with the batch, receipt type and currency as parameters. A
		/// Refresh request pushes one changed field into the row already open; otherwise the
		/// matching row is opened or a new row is added. The working copy and view model are stored
		/// only when the method reaches its end.
		/// </summary>
		public AccountingBatchDetailModel GetAccountingBatchDetailModel(string vmPath, bool persistState, AccountingBatchDetailModel contextData)
		{
			var dataKey = $"{SessionKey}.{contextData.ViewModelGuid}";

			// Batch is read through the ModuleContext type of contextData rather than through the
			// model type itself.
			var validationParams = new Dictionary<string, string>
			{
				{ "Batch", ((Models.Generated.AccountingBatch.Contexts.ModuleContext)contextData).Batch },
				{ "ReceiptTypeCode", contextData.ReceiptTypeCode },
				{ "CurrencyCode", contextData.CurrencyCode }
			};

			var viewModel = FetchModel<AccountingBatchDetailModel>(persistState, $"{dataKey}_Detail");

			// Without persistState no working copy is looked up, so the collection is always
			// fetched.
			var boarchs = persistState
				? State.Session.Get<API.Generated.AccountingInfo.ARBatches>($"{dataKey}_APIObjTemp")
				: null;

			if (boarchs == null) 
				boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
					$"{dataKey}_APIObj",
					new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
					NamespaceEnum.AccountingInfo,
					validationParams);

			viewModel.CopyValuesFrom(contextData);
			// Issues are reset on every open, so questions from an earlier save do not carry over.
			viewModel.Issues.Clear();

			API.Generated.AccountingInfo.ARBatchDetail boarch;
			// Refresh marks a round trip while the same row stays open, and it is cleared at once
			// so the next request does not repeat it. Only one change is applied per request, in
			// this order: a new receipt type goes through SetReceiptTypeCode, else a new debit
			// account goes through SetDebitAccount, else all view model values are copied. If both
			// receipt type and debit account changed, only the receipt type is applied on this
			// pass.
			if (viewModel.Refresh)
			{
				viewModel.Refresh = false;
				// Uses the index stored when the row was first opened in the branch below.
				boarch = boarchs[0].Details[viewModel.EditingDetailIndex];

				if (boarch.ReceiptTypeCode != viewModel.ReceiptTypeCode)
				{
					boarch.SetReceiptTypeCode(viewModel.ReceiptTypeCode);
				}
				else if (boarch.DebitAccount != viewModel.DebitAccount)
				{
					boarch.SetDebitAccount(viewModel.DebitAccount);
				}
				else
				{
					CommonHelper.UpdateBusinessObject(viewModel, boarch);
				}
			}
			else if (boarchs.Count == 1)
			{
				// A row is identified by receipt type and currency together, both compared
				// ignoring case. A match opens in edit mode; otherwise a blank row is added and
				// the form opens in add mode.
				if (boarchs[0].Details.Expand().Exists(d =>
						string.Equals(contextData.ReceiptTypeCode, ((API.Generated.AccountingInfo.ARBatchDetail)d).ReceiptTypeCode, StringComparison.InvariantCultureIgnoreCase)
						&& string.Equals(contextData.CurrencyCode, ((API.Generated.AccountingInfo.ARBatchDetail)d).CurrencyCode, StringComparison.InvariantCultureIgnoreCase)))
				{
					boarch = boarchs[0].Details.Find(d =>
						string.Equals(contextData.ReceiptTypeCode, d.ReceiptTypeCode, StringComparison.InvariantCultureIgnoreCase)
						&& string.Equals(contextData.CurrencyCode, d.CurrencyCode, StringComparison.InvariantCultureIgnoreCase));

					viewModel.IsEditMode = true;
				}
				else
				{
					boarch = boarchs[0].Details.Add();
					viewModel.IsEditMode = false;
				}
				// The position is saved so the save, update and currency calls reach the same row
				// without searching again.
				viewModel.EditingDetailIndex = boarchs[0].Details.IndexOf(boarch);
			}
			else
			{
				// With no batch or more than one, the view model is returned without code lists
				// and nothing is stored.
				return viewModel;
			}

			// A fresh dictionary replaces any attributes held from an earlier request before the
			// row is mapped into the view model.
			viewModel.ApiAttributes = new Dictionary<string, System.Collections.Hashtable>();
			CommonHelper.UpdateViewModel(boarch, viewModel);

			viewModel.BatchTypeCode = boarchs[0].BatchTypeCode;
			viewModel.BatchStatusCode = boarchs[0].BatchStatusCode;
			viewModel.ViewModelGuid = contextData.ViewModelGuid;
			viewModel.VmPath = vmPath;


			viewModel.CurrencyCodeList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "AccountingInfo.ARBatchDetails.CurrencyCode").Collection;
			// Receipt types are restricted to the current organisation and unit, then filtered
			// below against the cached receipt type data.
			viewModel.ReceiptTypeCodeList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "AccountingInfo.ARBatchDetails.ReceiptTypeCode", new Dictionary<string, object> { { "OrganizationId", contextData.ORGID }, { "OrganizationUnitId", contextData.ORGUNITID } }).Collection;

			var cachedReceitpTypeList = API.Generated.GlobalDataCacheInfo.CachedARReceiptType.GetCachedData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID);

			// Inactive receipt types are always removed from the list. Types marked BOTH are kept.
			// WEB types are kept only for ECOMMERCE batches, and MILEREL types only for other
			// batches. Any other availability value is removed.
			foreach (var type in cachedReceitpTypeList)
			{
				// Removal compares Code exactly, case included, and receipt types absent from the
				// cache are never removed.
				if (!type.ActiveFlag)
				{
					viewModel.ReceiptTypeCodeList.RemoveAll(obj => obj.Code == type.ReceiptTypeCode);
					continue;
				}
				if (type.Availability == "BOTH")
					continue;
				// For example, a type available as MILEREL is removed from an ECOMMERCE batch's
				// list but kept for any other batch type.
				if(viewModel.BatchTypeCode == "ECOMMERCE" && type.Availability == "WEB")
					continue;
				if(viewModel.BatchTypeCode != "ECOMMERCE" && type.Availability == "MILEREL")
					continue;
				viewModel.ReceiptTypeCodeList.RemoveAll(obj => obj.Code == type.ReceiptTypeCode);
			}

			// The working copy goes to _APIObjTemp rather than _APIObj, so the committed batch
			// stays unchanged until a detail save validates.
			if (persistState)
			{
				State.Session.Set($"{dataKey}_APIObjTemp", boarchs);
				State.Session.Set($"{dataKey}_Detail", viewModel);
			}
			
			return viewModel;
		}

		/// <summary>
		/// Writes the edited row back and validates it. The form values are copied onto the row at
		/// EditingDetailIndex, answered questions are passed into the row's own issues, and
		/// Validate runs. Issues not yet answered return to the view model. A valid row is
		/// committed by storing the collection under _APIObj and dropping the working copy and the
		/// detail view model. An invalid row is mapped back into the view model, and both are kept
		/// in session for the next attempt.
		/// </summary>
		public AccountingBatchDetailModel SaveAccountingBatchDetailModel(string vmPath, bool persistState, AccountingBatchDetailModel contextData)
		{
			string vmSessionKey = SessionKey + "." + contextData.ViewModelGuid;
			var validationParams = new Dictionary<string, string>
			{
				{"Batch", contextData.Batch}
			};
			var viewModel = FetchModel<AccountingBatchDetailModel>(persistState, vmSessionKey + "_Detail");

			API.Generated.AccountingInfo.ARBatches boarchs = persistState
				? State.Session.Get<API.Generated.AccountingInfo.ARBatches>(vmSessionKey + "_APIObjTemp")
				: null;
			if (boarchs == null)
			{
				boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
					vmSessionKey + "_APIObj",
					new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
					NamespaceEnum.AccountingInfo,
					validationParams);
			}

			// IsEditMode comes from the stored view model, so the posted form cannot switch
			// between add and edit mode.
			contextData.IsEditMode = viewModel.IsEditMode;
			viewModel.CopyValuesFrom(contextData);

			if (boarchs.Count == 1)
			{
				var boarch = boarchs[0].Details[viewModel.EditingDetailIndex];
				// An unset XrateDate, equal to DateTime.MinValue, takes the current local time
				// before the row is updated and validated.
				if (boarch.XrateDate == DateTime.MinValue)
				{
					boarch.XrateDate = DateTime.Now;
				}
				CommonHelper.UpdateBusinessObject(viewModel, boarch);

				sharedRepository.CopyValidationQuestionAnswersToAPI(viewModel.Issues, boarch.ValidationIssuesForMe);

				// Keys are taken after the answers are copied, so AddNonRespondedVIsToVM can leave
				// out questions already answered.
				var respondedIssueKeys = sharedRepository.GetRespondedIssueKeys(boarch.ValidationIssuesForMe);

				viewModel.Issues.Clear();
				boarch.Validate();

				sharedRepository.AddNonRespondedVIsToVM(viewModel.Issues, boarch.ValidationIssuesForMe, respondedIssueKeys);
				if (boarch.IsValid())
				{
					if (persistState)
					{
						State.Session.Set(vmSessionKey + "_APIObj", boarchs);
						State.Session.Remove(vmSessionKey + "_APIObjTemp");
						State.Session.Remove(vmSessionKey + "_Detail");
					}
					
					// Returned as posted; on success the view model is not refreshed from the row.
					return viewModel;
				}
			}
			else
			{
				// With no single batch, nothing is validated or stored.
				return viewModel;
			}

			
			// Reached only when validation failed. The view model is refreshed from the row, with
			// the third argument set, before it is stored.
			CommonHelper.UpdateViewModel(boarchs[0].Details[viewModel.EditingDetailIndex], viewModel, true);
			viewModel.VmPath = vmPath;

			if (persistState)
			{
				State.Session.Set(vmSessionKey + "_APIObjTemp", boarchs);
				State.Session.Set(vmSessionKey + "_Detail", viewModel);
			}
			return viewModel;
		}
		/// <summary>
		/// Works out the currency a row should take for a new receipt type and debit account. It
		/// always reads the session: the working copy if present, else the collection under
		/// _APIObj. The view model values are applied to the row first. Then the two inputs are set
		/// and GetNewCurrencyCode picks the currency, which is also written onto the row. The
		/// session is not written back here, and the result is an empty string when the batch count
		/// is not one.
		/// </summary>
		public string GetBatchDetailCurrency(string receiptTypeCode, string debitAccount, AccountingBatchDetailModel contextData)
		{
			string vmSessionKey = $"{SessionKey}.{contextData.ViewModelGuid}";

			var validationParams = new Dictionary<string, string>
			{
				{ "Batch", contextData.Batch }
			};

			var viewModel = FetchModel<AccountingBatchDetailModel>(true, $"{vmSessionKey}_Detail");

			var boarchs = State.Session.Get<API.Generated.AccountingInfo.ARBatches>($"{vmSessionKey}_APIObjTemp");
			if (boarchs == null) 
				boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(true,
					$"{vmSessionKey}_APIObj",
					new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
					NamespaceEnum.AccountingInfo,
					validationParams);
			string val = "";
			if (boarchs.Count == 1)
			{
				var boarch = boarchs[0].Details[viewModel.EditingDetailIndex];
				CommonHelper.UpdateBusinessObject(viewModel, boarch);
				// Plain property assignments are used here, unlike the Set methods used on
				// refresh.
				boarch.ReceiptTypeCode = receiptTypeCode;
				boarch.DebitAccount = debitAccount;
				val = ((API.Base.AccountingInfo.ARBatchDetail)boarch)?.GetNewCurrencyCode();
				boarch.CurrencyCode =	val;
			}

			return val;
		}

		/// <summary>
		/// Applies the posted row values to the working copy and attaches a lookup view model, so a
		/// chooser can be shown over the detail form. The lookup is built at
		/// vmPath.GenericLookUpControlView, or at GenericLookUpControlView alone when vmPath is
		/// empty. Its CallerViewModelGuid points back to this detail view model. The row is then
		/// mapped back and the working copy and detail model are stored, as on a failed save.
		/// </summary>
		public AccountingBatchDetailModel UpdateAccountingBatchDetailModelAndLoadChooser(string vmPath, bool persistState, AccountingBatchDetailModel contextData)
		{
			string vmSessionKey = $"{SessionKey}.{contextData.ViewModelGuid}";

			var validationParams = new Dictionary<string, string>
			{
				{ "Batch", contextData.Batch }
			};

			var viewModel = FetchModel<AccountingBatchDetailModel>(persistState, $"{vmSessionKey}_Detail");

			var boarchs = persistState
				? State.Session.Get<API.Generated.AccountingInfo.ARBatches>($"{vmSessionKey}_APIObjTemp")
				: null;

			if (boarchs == null)
			{
				boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
					$"{vmSessionKey}_APIObj",
					new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
					NamespaceEnum.AccountingInfo,
					validationParams);
			}

			contextData.IsEditMode = viewModel.IsEditMode;
			viewModel.CopyValuesFrom(contextData);

			API.Generated.AccountingInfo.ARBatchDetail boarch;
			if (boarchs.Count == 1)
			{
				boarch = boarchs[0].Details[viewModel.EditingDetailIndex];
				CommonHelper.UpdateBusinessObject(viewModel, boarch);

				viewModel.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView", persistState, contextData.GenericLookUpViewModel);
				viewModel.GenericLookUpViewModel.CallerViewModelGuid = viewModel.ViewModelGuid;
				
			}
			else
			{
				return viewModel;
			}
			
			CommonHelper.UpdateViewModel(boarch, viewModel, true);
			viewModel.VmPath = vmPath;

			if (persistState)
			{
				State.Session.Set($"{vmSessionKey}_APIObjTemp", boarchs);
				State.Session.Set($"{vmSessionKey}_Detail", viewModel);
			}

			return viewModel;
		}

		/// <summary>
		/// Returns the lookup model for a chooser. With no context or no ChooserName it gives a
		/// blank model and stores nothing. Otherwise the lookup is keyed by its own guid. It is
		/// restored from session when persistState is set, or built by the chooser repository. The
		/// posted values are then copied over it, and the path is normalised by turning dashes into
		/// dots, so a-b-c becomes a.b.c.
		/// </summary>
		private GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, GenericLookUpViewModel contextData)
		{
			if (contextData == null || (contextData != null && string.IsNullOrEmpty(contextData.ChooserName)))
			{
				// manually created due to ChooserName is emtpy ... just return new GenericLookUpViewModel 
				return new GenericLookUpViewModel();
			}

			var vmSessionKey = $"{SessionKey}.{contextData.ViewModelGuid}";
			GenericLookUpViewModel viewModel = null;

			if(persistState)
				viewModel = State.Session.Get<GenericLookUpViewModel>(vmSessionKey);

			if (viewModel == null)
			{
				// The chooser repository is given this repository's State when it has none, before
				// it builds the lookup.
				if(chooserRepostiory.State == null)
				{
					chooserRepostiory.State = base.State;
				}

				viewModel = chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);

				viewModel.ViewModelGuid = contextData.ViewModelGuid;
				// This path is replaced by the normalised vmPath further down.
				viewModel.VmPath = contextData.VmPath;

			}

			// Yes, this does ignore some of the contextData usage... but we need to preserve the users selected lookupstring and
			// selection index...
			viewModel.CopyValuesFrom(contextData);

			viewModel.VmPath = vmPath.Replace("-", ".");

			if (persistState)
				State.Session.Set(vmSessionKey, viewModel);
			return viewModel;
		}

		public Milerel.Web.Models.Shared.Search.BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
		{
			return searchRepository.GetSearchBoxViewModel(vmPath, persistState);
		}
		
		/// <summary>
		/// Proposes a batch id for a date sent from the client. timeStampString is read as
		/// milliseconds since the Unix epoch, so 86400000 gives the moment exactly one day after
		/// the epoch. The resulting ticks become a DateTime passed to GetDefaultBatchID on the
		/// first batch in _APIObj. A non-numeric stamp or an empty collection gives an empty
		/// string.
		/// </summary>
		public string GenerateBatchId(string viewModelGuid, string timeStampString)
		{
			var vmSessionKey = $"{base.SessionKey}.{viewModelGuid}";
			var boarchs = State.Session.Get<BusinessObjectCollection>($"{vmSessionKey}_APIObj");

			if (boarchs.Count >= 1 && Int64.TryParse(timeStampString, out long ticks))
			{
				// The DateTime is built from the offset's ticks, so it holds the UTC clock time
				// with an unspecified Kind.
				var batchDate = DateTimeOffset.FromUnixTimeSeconds(0).AddMilliseconds(ticks).Ticks;
				return ((API.Base.AccountingInfo.ARBatch) boarchs[0]).GetDefaultBatchID(new DateTime(batchDate));
			}

			return "";
		}

		/// <summary>
		/// Queries the batch afresh, without session, and returns its available actions. A batch id
		/// matching no batch, or several, yields an empty list.
		/// </summary>
		public List<string> BatchActions(string Batch)
		{
			var boarchs = (API.Generated.AccountingInfo.ARBatches)Milerel.Global.GetCollection(new BusinessContext(Web.Common.Utils.LoggedInUserId, Web.Common.Utils.CurrentOrgId, Web.Common.Utils.CurrentOrgUnitId), NamespaceEnum.AccountingInfo, "ARBatches");
			boarchs.Filter.Add("Batch", Batch);
			boarchs.Fill();

			return boarchs.Count == 1 ? (List<string>)boarchs[0].AvailableActions() : new List<string>();
		}

		/// <summary>
		/// Runs the batch action named in BatchAction against the batch in the view model, through
		/// the validation-question cycle. Warning-style error settings are applied on every call,
		/// and CurrentOpenBatch is taken from the user's current batch. Cached collections are
		/// dropped when the action or batch differs from the previous call, so a new action or
		/// batch starts from freshly fetched data. Whatever the outcome, the action and batch are
		/// remembered for that comparison.
		/// </summary>
		public ValidationViewModel GetValidationViewModelViewModel(string vmPath, bool persistState, ValidationViewModel context)
		{
			var vmSessionKey = $"{SessionKey}.{context.ViewModelGuid}";

			var viewModel = FetchModel<ValidationViewModel>(persistState, vmSessionKey);
			viewModel.CopyValuesFrom(context);
			viewModel.VmPath = vmPath;

			viewModel.ErrorMessageResourceKey = "actionfailedmessage";
			viewModel.ErrorDismissible = true;
			viewModel.ErrorMessageType = "Warning";

			viewModel.CurrentOpenBatch = Web.Common.Utils.CurrentBatchId;

			if (persistState && (viewModel.PreviousBatchAction != viewModel.BatchAction
				|| viewModel.PreviousBatchId != viewModel.Batch))
			{
				State.Session.Remove($"{vmSessionKey}_API");
				State.Session.Remove($"{vmSessionKey}_API2");
			}

			var validationParams = new Dictionary<string, string> { { "Batch", viewModel.Batch } };

			var boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
				$"{vmSessionKey}_API",
				new BusinessContext(Web.Common.Utils.LoggedInUserId, Web.Common.Utils.CurrentOrgId, Web.Common.Utils.CurrentOrgUnitId),
				NamespaceEnum.AccountingInfo,
				validationParams);

			if (boarchs.Count == 1)
			{
				// Action names not listed do nothing, and FinalizeBatch and PostBatch share one
				// handler.
				switch (viewModel.BatchAction)
				{
					case "OpenBatch":
						// When no batch is open, or the open batch is this one, it opens directly.
						// Otherwise the close question must be confirmed first. On confirmation
						// the open batch is fetched under _API2 and closed, and the target opens
						// only if closing left no error or question issues. If it did, the target
						// collection is stored for the retry.
						if (string.IsNullOrEmpty(viewModel.CurrentOpenBatch) || viewModel.CurrentOpenBatch == viewModel.Batch)
							OpenBatch(viewModel, boarchs, persistState, vmSessionKey, $"{vmSessionKey}_API");
						else if (ContinueToCloseOpenedBatch(viewModel, boarchs, persistState, vmSessionKey, $"{vmSessionKey}_API"))
						{
							validationParams = new Dictionary<string, string> { { "Batch", Web.Common.Utils.CurrentBatchId } };
							var currentOpenBoarch = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
								$"{vmSessionKey}_API2",
								new BusinessContext(Web.Common.Utils.LoggedInUserId, Web.Common.Utils.CurrentOrgId, Web.Common.Utils.CurrentOrgUnitId),
								NamespaceEnum.AccountingInfo,
								validationParams);

							if (currentOpenBoarch.Count == 1)
								CloseBatch(viewModel, currentOpenBoarch, persistState, vmSessionKey, $"{vmSessionKey}_API2");

							if (!viewModel.ErrorIssues.Any() && !viewModel.QuestionIssues.Any())
								OpenBatch(viewModel, boarchs, persistState, vmSessionKey, $"{vmSessionKey}_API");
							else if (persistState)
								State.Session.Set($"{vmSessionKey}_API", boarchs);
						}
						break;
					case "CloseBatch":
						CloseBatch(viewModel, boarchs, persistState, vmSessionKey, $"{vmSessionKey}_API");
						break;
					case "MarkBatchForPosting":
						MarkBatchForPosting(viewModel, boarchs, persistState, vmSessionKey, $"{vmSessionKey}_API");
						break;
					case "UnmarkDeferredBatch":
						UnmarkBatchForPosting(viewModel, boarchs, persistState, vmSessionKey, $"{vmSessionKey}_API");
						break;
					case "FinalizeBatch":
					case "PostBatch":
						PostBatch(viewModel, boarchs, persistState, vmSessionKey, $"{vmSessionKey}_API");
						break;
				}
			}

			viewModel.PreviousBatchAction = viewModel.BatchAction;
			viewModel.PreviousBatchId = viewModel.Batch;

			return viewModel;
		}

		/// <summary>
		/// Loads the batch header form. An existing batch opens in edit mode unless its object is
		/// still new. An empty Batch adds a new batch for creation, and a Batch that matches
		/// nothing returns early with nothing stored. Code lists are filled, and each detail row
		/// becomes a summary line with formatted amounts and the gap between control and calculated
		/// figures.
		/// </summary>
		public AccountingBatchModel GetAccountingBatchModel(string vmPath, bool persistState, AccountingBatchModel contextData)
		{
			var dataKey = $"{SessionKey}.{contextData.ViewModelGuid}";

			var validationParams = new Dictionary<string, string>
			{
				{ "Batch", contextData.Batch }
			};

			var viewModel = FetchModel<AccountingBatchModel>(persistState, dataKey);
			var boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
				$"{dataKey}_APIObj",
				new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
				NamespaceEnum.AccountingInfo,
				validationParams);

			API.Generated.AccountingInfo.ARBatch boarch;
			if (boarchs.Count == 1)
			{
				boarch = boarchs[0];
				viewModel.IsEditMode = !boarch.IsNewObjectFlag;
			}
			else if (string.IsNullOrEmpty(contextData.Batch))
			{
				boarch = boarchs.Add();
				viewModel.IsEditMode = false;
			}
			else
			{
				return viewModel;
			}
			
			viewModel.ApiAttributes = new Dictionary<string, System.Collections.Hashtable>();

			CommonHelper.UpdateViewModel(boarch, viewModel);

			viewModel.ViewModelGuid = contextData.ViewModelGuid;
			viewModel.VmPath = vmPath;

			viewModel.BatchTypeCodeList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
				"AccountingInfo.ARBatches.BatchTypeCode",
				new Dictionary<string, object> { { "Subsystem", "FAR" }, { "Type", "BATCH_TYPE" } }).Collection;
	  
			viewModel.EditingOperatorList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
				"AccountingInfo.ARBatches.EditingOperator",
				new Dictionary<string, object> { { "OrganizationId", contextData.ORGID }, { "OrganizationUnitId", contextData.ORGUNITID } }).Collection;
	  
			viewModel.PosCountryCodeList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
				"AccountingInfo.ARBatches.PosCountryCode").Collection;
	  
			viewModel.EditingUserGroupList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
				"AccountingInfo.ARBatches.EditingUserGroup",
				new Dictionary<string, object> { { "OrganizationId", contextData.ORGID }, { "OrganizationUnitId", contextData.ORGUNITID } }).Collection;
	  
			viewModel.PosWarehouseIdList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
				"AccountingInfo.ARBatches.PosWarehouseId",
				new Dictionary<string, object> { { "OrganizationId", contextData.ORGID }, { "OrganizationUnitId", contextData.ORGUNITID } }).Collection;

			if (boarch.Details.Count == 0)
				boarch.Details.Expand();

			viewModel.BatchDetail = new List<AccountingBatchDetailListModel>();
			foreach (API.Generated.AccountingInfo.ARBatchDetail boarchDetail in boarch.Details)
			{
				// Differences are control minus calculated. ControlCount 10 with CalculatedCount 7
				// gives 3, and an ActualControlAmount of 100 against 120 calculated gives -20,
				// shown in parentheses as a positive amount.
				viewModel.BatchDetail.Add(new AccountingBatchDetailListModel { 
					Batch = boarch.Batch, 
					CurrencyCode = boarchDetail.CurrencyCode, 
					ControlCount = boarchDetail.ControlCount,
					ControlCountDiff = boarchDetail.ControlCount - boarchDetail.CalculatedCount,
					ActualControlAmount = GetFormattedDecimalValue(boarchDetail.ActualControlAmount,boarchDetail.CurrencyCode),
					ActualControlAmountDiff = GetFormattedDecimalValue(boarchDetail.ActualControlAmount - boarchDetail.ActualCalculatedAmount,boarchDetail.CurrencyCode),
					ReceiptGLAccount = boarchDetail.DebitAccount, 
					ReceiptType = boarchDetail.ReceiptTypeCode, 
					ReceiptTypeDesc = boarchDetail.ReceiptTypeDescription });
			}

			if (persistState)
			{
				// Dropping _APIObjTemp makes the next detail edit start from this committed
				// collection instead of an older working copy.
				State.Session.Remove($"{dataKey}_APIObjTemp");
				State.Session.Set($"{dataKey}_APIObj", boarchs);
				State.Session.Set($"{dataKey}", viewModel);
			}
			return viewModel;
		}

		/// <summary>
		/// Applies header edits without saving. Validation issues on both the batch and the view
		/// model are cleared first. A change of batch type is applied through SetBatchTypeCode, and
		/// the summary lines are then rebuilt from the details. The same collection is stored as
		/// both _APIObj and _APIObjTemp.
		/// </summary>
		public AccountingBatchModel UpdateAccountingBatch(string vmPath, bool persistState, AccountingBatchModel contextData)
		{
			var dataKey = $"{SessionKey}.{contextData.ViewModelGuid}";

			var validationParams = new Dictionary<string, string>
			{
				{ "Batch", contextData.Batch }
			};

			var viewModel = FetchModel<AccountingBatchModel>(persistState, $"{dataKey}");
			var boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
				$"{dataKey}_APIObj",
				new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
				NamespaceEnum.AccountingInfo,
				validationParams);

			contextData.IsEditMode = viewModel.IsEditMode;
			viewModel.CopyValuesFrom(contextData);

			if (boarchs.Count == 1)
			{
				var boarch = boarchs[0];
				// Compared before UpdateBusinessObject copies the form onto the batch, while the
				// batch still holds the old type.
				var batchTypeChanged = !string.Equals(viewModel.BatchTypeCode, boarch.BatchTypeCode, StringComparison.InvariantCultureIgnoreCase);

				boarchs[0].ValidationIssues.Clear();
				viewModel.Issues.Clear();
				
				CommonHelper.UpdateBusinessObject(viewModel, boarch);

				if (batchTypeChanged)
				{
					boarch.SetBatchTypeCode(viewModel.BatchTypeCode);
					viewModel.BatchDetail = new List<AccountingBatchDetailListModel>();
					var boarchDetails = boarch.Details.Expand();
					foreach (API.Generated.AccountingInfo.ARBatchDetail boarchDetail in boarchDetails)
					{
						viewModel.BatchDetail.Add(new AccountingBatchDetailListModel
						{
							Batch = boarch.Batch,
							CurrencyCode = boarchDetail.CurrencyCode,
							ControlCount = boarchDetail.ControlCount,
							ControlCountDiff = boarchDetail.ControlCount - boarchDetail.CalculatedCount,
							ActualControlAmount = GetFormattedDecimalValue(boarchDetail.ActualControlAmount,boarchDetail.CurrencyCode),
							ActualControlAmountDiff = GetFormattedDecimalValue(boarchDetail.ActualControlAmount - boarchDetail.ActualCalculatedAmount,boarchDetail.CurrencyCode),
							ReceiptGLAccount = boarchDetail.DebitAccount,
							ReceiptType = boarchDetail.ReceiptTypeCode,
							ReceiptTypeDesc = boarchDetail.ReceiptTypeDescription
						});
					}
				}

				CommonHelper.UpdateViewModel(boarch, viewModel, true);
			}
			else
			{
				return viewModel;
			}

			viewModel.VmPath = vmPath;

			if (persistState)
			{
				State.Session.Set($"{dataKey}_APIObj", boarchs);
				State.Session.Set($"{dataKey}_APIObjTemp", boarchs);
				State.Session.Set($"{dataKey}", viewModel);
			}
			return viewModel;
		}
		/// <summary>
		/// Saves the header through SaveBusinessObjectCollection, carrying the keys of answered
		/// questions across posts in _respondedIssueKeys. When the save succeeds and persistState
		/// is set, every session entry for this view model is removed, and stateCleared stops them
		/// being written back. Otherwise the collection, keys and view model are stored for the
		/// next attempt. Summary lines are built only when the view model has none.
		/// </summary>
		public AccountingBatchModel SaveAccountingBatchModel(string vmPath, bool persistState, AccountingBatchModel contextData)
		{
			string vmSessionKey = $"{SessionKey}.{contextData.ViewModelGuid}";

			var validationParams = new Dictionary<string, string>
			{
				{ "Batch", contextData.Batch }
			};

			var viewModel = FetchModel<AccountingBatchModel>(persistState, vmSessionKey);
			var boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
				$"{vmSessionKey}_APIObj",
				new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
				NamespaceEnum.AccountingInfo,
				validationParams);

			// Keys gathered by earlier failed saves; a missing entry starts an empty list.
			var respondedIssueKeys = State.Session.Get<List<string>>($"{vmSessionKey}_respondedIssueKeys") ?? new List<string>();
			var stateCleared = false;

			contextData.IsEditMode = viewModel.IsEditMode;
			viewModel.CopyValuesFrom(contextData);

			if (boarchs.Count == 1)
			{
				var boarch = boarchs[0];

				CommonHelper.UpdateBusinessObject(viewModel, boarch);

				// With persistState false, a successful save clears nothing and stateCleared stays
				// false.
				if (sharedRepository.SaveBusinessObjectCollection(viewModel, boarchs, respondedIssueKeys) && persistState)
				{
					State.Session.Remove($"{vmSessionKey}_APIObj");
					State.Session.Remove($"{vmSessionKey}_APIObjTemp");
					State.Session.Remove($"{vmSessionKey}_respondedIssueKeys");
					State.Session.Remove($"{vmSessionKey}");
					stateCleared = true;
				}
			}
			else
			{
				return viewModel;
			}

			CommonHelper.UpdateViewModel(boarchs[0], viewModel, true);
			viewModel.VmPath = vmPath;

			if (viewModel.BatchDetail == null)
			{
				viewModel.BatchDetail = new List<AccountingBatchDetailListModel>();
				foreach (API.Generated.AccountingInfo.ARBatchDetail boarchDetail in boarchs[0].Details.Expand())
				{
					viewModel.BatchDetail.Add(new AccountingBatchDetailListModel
					{
						Batch = boarchs[0].Batch,
						CurrencyCode = boarchDetail.CurrencyCode,
						ControlCount = boarchDetail.ControlCount,
						ControlCountDiff = boarchDetail.ControlCount - boarchDetail.CalculatedCount,
						ActualControlAmount = GetFormattedDecimalValue(boarchDetail.ActualControlAmount,boarchDetail.CurrencyCode),
						ActualControlAmountDiff = GetFormattedDecimalValue(boarchDetail.ActualControlAmount - boarchDetail.ActualCalculatedAmount,boarchDetail.CurrencyCode),
						ReceiptGLAccount = boarchDetail.DebitAccount,
						ReceiptType = boarchDetail.ReceiptTypeCode,
						ReceiptTypeDesc = boarchDetail.ReceiptTypeDescription
					});
				}
			}

			if (persistState && !stateCleared)
			{
				State.Session.Set($"{vmSessionKey}_APIObj", boarchs);
				State.Session.Set($"{vmSessionKey}_respondedIssueKeys", respondedIssueKeys);
				State.Session.Set($"{vmSessionKey}", viewModel);
			}
			
			return viewModel;
		}
		/// <summary>
		/// Removes the detail row matching the posted receipt type and currency, ignoring case, and
		/// returns the batch header model. Answers already given are copied into the detail
		/// collection's issues and their keys kept before the removal. Unanswered issues from the
		/// detail collection then go back to the view model. No batch, several batches or no
		/// matching row return the model without storing anything.
		/// </summary>
		public AccountingBatchModel DeleteAccountingBatchDetail(string vmPath, bool persistState, AccountingBatchDetailModel contextData)
		{
			var vmSessionKey = $"{SessionKey}.{contextData.ViewModelGuid}";
			var validationParams = new Dictionary<string, string>
			{
				{"Batch", contextData.Batch}
			};
			var viewModel = FetchModel<AccountingBatchModel>(persistState, vmSessionKey);
			var boarchs = FetchCollection<API.Generated.AccountingInfo.ARBatches>(persistState,
				vmSessionKey + "_APIObj",
				new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
				NamespaceEnum.AccountingInfo,
				validationParams);

			if (boarchs.Count == 1)
			{
				var _boarchDetails = boarchs[0].Details;
				if (_boarchDetails.Exists(d =>
						string.Equals(contextData.ReceiptTypeCode, ((API.Generated.AccountingInfo.ARBatchDetail)d).ReceiptTypeCode, StringComparison.InvariantCultureIgnoreCase)
						&& string.Equals(contextData.CurrencyCode, ((API.Generated.AccountingInfo.ARBatchDetail)d).CurrencyCode, StringComparison.InvariantCultureIgnoreCase)))
				{
					var _boarch = _boarchDetails.Find(d =>
						string.Equals(contextData.ReceiptTypeCode, d.ReceiptTypeCode, StringComparison.InvariantCultureIgnoreCase)
						&& string.Equals(contextData.CurrencyCode, d.CurrencyCode, StringComparison.InvariantCultureIgnoreCase));

					sharedRepository.CopyValidationQuestionAnswersToAPI(viewModel.Issues, _boarchDetails.ValidationIssues);

					var respondedIssueKeys = sharedRepository.GetRespondedIssueKeys(_boarchDetails);

					viewModel.Issues.Clear();

					_boarchDetails.Remove(_boarch);

					sharedRepository.AddNonRespondedVIsToVM(viewModel.Issues, _boarchDetails, respondedIssueKeys);
				}
				else
				{
					return viewModel;
				}
			}
			else
			{
				return viewModel;
			}

			viewModel.VmPath = vmPath;

			if (persistState)
			{
				State.Session.Set($"{vmSessionKey}_APIObj", boarchs);
				State.Session.Set($"{vmSessionKey}", viewModel);
			}

			return viewModel;
		}

		/// <summary>
		/// Resets the details for a new batch type. All rows are removed, SetBatchTypeCode is
		/// applied to the first batch in _APIObj, and the batch and its details are both stored.
		/// The returned key, ending in _Details_APIObj, tells the caller where the detail
		/// collection is kept.
		/// </summary>
		public string CreateDefaultBatchDetailRecords(string batchType, Milerel.Web.Models.Shared.CRUD.CRUDViewModel contextData)
		{
			string vmSessionKey = $"{SessionKey}.{contextData.ViewModelGuid}";
			// Expects _APIObj to hold at least one batch.
			var boarchs = State.Session.Get<BusinessObjectCollection>($"{vmSessionKey}_APIObj");

			API.Base.AccountingInfo.ARBatch boarch = (API.Base.AccountingInfo.ARBatch)boarchs[0];

			boarch.Details.Expand().RemoveAll();

			boarch.SetBatchTypeCode(batchType);



			State.Session.Set($"{vmSessionKey}_APIObj", boarchs);
			State.Session.Set($"{vmSessionKey}_Details_APIObj", boarch.Details);

			return $"{vmSessionKey}_Details_APIObj";
		}

		/// <summary>
		/// Drops the first row whose UniqueKey has an empty fifth '|'-separated part, as in a key
		/// shaped a|b|c|d||e, and stores the collection back. A missing collection or no such row
		/// leaves the session untouched.
		/// </summary>
		public void RemoveTemporaryBatchDetail(string sessionDataId)
		{
			var boarch = State.Session.Get<BusinessObjectCollection>(sessionDataId);
			var defaultRow = boarch?.Find(obj => obj.UniqueKey.Split('|')[4].Equals(""));
			if (defaultRow != null)
			{
				boarch.Remove(defaultRow);
				State.Session.Set($"{sessionDataId}", boarch);
			}
		}
	}
}
