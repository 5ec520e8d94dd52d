/*
 * Drives the community repositories directly against the seeded database, without going through
 * controllers. StartUp builds a fake signed-in HttpContext with an in-process session and
 * initialises the API and the state configuration. Repository<T> then makes each repository with a
 * fresh state instance. Helpers such as CheckIn, SavedChildcareOrder, NewHead and AddMember build
 * a test's data through the same repository and API calls the screens use. Many tests therefore
 * write to the database and expect to read those writes back. Within one workflow, repository
 * calls hand work to each other through the session under the ViewModelGuid they are given, so
 * calls that share a guid act on the same screen state.
 */
using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Claims;
using System.Web;
using System.Web.Hosting;
using System.Web.SessionState;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Base;
using Milerel.API.Core;
using Milerel.Web.Common.Infrastructure;
using Milerel.Web.Models.Community.CRM360;
using Milerel.Web.Models.Community.FacilityAccess;
using Milerel.Web.Models.Community.Order;
using AddProductToOrder = Milerel.Web.Models.Generated.Order.AddProductToOrder;
using ValidationViewModel = Milerel.Web.Models.Generated.AccountingBatch.ValidationViewModel;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;
using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;

namespace Milerel.Web.Repositories.Community.Tests
{
    /// <summary>
    /// Milerel.Web.Repositories.Community's repositories as the site's controllers get them: the API on the database that
    /// db/pg.sh starts (Robert Smith 000000000078-0 holds a family membership that his wife Mary,
    /// 000000000079-0, shares), a signed-in ADMIN request with a session, the site's validation issues.
    /// </summary>
    [TestClass]
    public class RepositoryTests
    {
        /// <summary>
        /// Fake worker request rooted at the build output directory. MapPath strips the leading
        /// slashes and joins the rest of the virtual path onto that directory.
        /// </summary>
        private sealed class Request : SimpleWorkerRequest
        {
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        /// <summary>
        /// The one signed-in request that every repository in the class runs under.
        /// </summary>
        private static HttpContext Http;

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Starting System.Web swaps in the web configuration system, which finds no Web.config
            // here: the test's own configuration is put back.
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            var exeConfig = configSystem.GetValue(null);
            // System.Web reads the application's virtual path from this AppDomain data slot, and /
            // makes the root the application.
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            var http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            // Attaches a new, writable, cookie-mode, in-process session with a 20-minute timeout,
            // where the repositories keep their screen state.
            SessionStateUtility.AddHttpSessionStateToContext(http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            // The identity needs an authentication type to count as authenticated. The claims
            // carry the ids the repositories work under.
            http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            // Both the static field and the current context are set before initialisation, so the
            // initialisers see the signed-in request.
            HttpContext.Current = Http = http;
            // Initialize reports success as a bool. The assert stops the class at once if the API
            // does not start on the database.
            Assert.IsTrue(MilerelInitializer.Initialize(AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            // Repository<T> asks StateConfiguration for every state instance, so this has to have
            // run first.
            StateConfiguration.Initialize();
        }

        /// <summary>
        /// Makes any BaseControllerRepository with a parameterless constructor and gives it a new
        /// state instance, which starts with none of the earlier repositories' in-memory state.
        /// </summary>
        private static T Repository<T>() where T : Milerel.Web.Controllers.Core.BaseControllerRepository, new()
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            return new T { State = StateConfiguration.GetStateInstance() };
        }

        /// <summary>
        /// Runs the facility desk check-in for one constituent with a new guid each time, so no
        /// earlier summary state is reused. Callers read the access result and the alert off the
        /// returned summary.
        /// </summary>
        private static FacilityAccessSummaryModel CheckIn(string masterCustomerId, int subCustomerId)
        {
            return Repository<FacilityAccessRepository>().GetFacilityAccessSummaryModel("FacilityAccessSummaryView", false,
                new FacilityAccessSummaryModel { MasterCustomerId = masterCustomerId, SubCustomerId = subCustomerId, ViewModelGuid = Guid.NewGuid().ToString() });
        }

        [TestMethod]
        public void AMemberSharingAMembershipIsCheckedInWithAccess()
        {
            // The seeded 000000000079 shares the family membership rather than holding one
            // herself, and is expected to be granted access.
            var summary = CheckIn("000000000079", 0);

            Assert.AreEqual("GRANTED", summary.AccessStatus);
            Assert.AreEqual("Family", summary.Membership);
            Assert.AreEqual("Mary Jones", summary.ConstituentName);
            // The check-in just done is expected to appear as today's visit. Access comes back as
            // the string "True", and AccessDateTime is text that is parsed back into a date.
            var visit = Repository<FacilityAccessRepository>().GetDetailViewModel("DetailView", false, new DetailViewModel { MasterCustomerId = "000000000079", SubCustomerId = "0" });
            Assert.AreEqual("True", visit.Access);
            Assert.AreEqual(DateTime.Today, DateTime.Parse(visit.AccessDateTime).Date);
        }

        [TestMethod]
        public void SomeoneTheDeskCannotFindIsDenied()
        {
            // An id with no constituent behind it is expected to be denied, leaving the name null.
            var summary = CheckIn("NOSUCH", 0);

            Assert.AreEqual("DENIED", summary.AccessStatus);
            Assert.IsNull(summary.ConstituentName);
        }

        [TestMethod]
        public void TheFacilityHomeListsTheLastCheckIn()
        {
            // A fresh check-in comes first, so the home view's first recent entry is this one;
            // this relies on the list putting the newest access first.
            CheckIn("000000000078", 0);

            var home = Repository<FacilityAccessRepository>().GetHomeViewModel("HomeView", false, new HomeViewModel());

            var last = home.RecentFacilityAccess.First();
            Assert.AreEqual("000000000078", last.MasterCustomerId);
            Assert.AreEqual("0", last.SubCustomerId);
            Assert.IsTrue(last.Access);
        }

        [TestMethod]
        public void OrderPrepAddsTheProductFoundByItsCode()
        {
            var repository = Repository<OrderRepository>();
            // The first call sets up order prep for bill-to 000000000078 under a new guid. Later
            // calls pass the returned guid to act on that same session-held order.
            var prep = repository.GetOrderPrepModel("OrderPrep", new OrderPrepVM { ViewModelGuid = Guid.NewGuid().ToString(), BillToMCID = "000000000078" });
            var context = new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid, ProductCode = "TSHIRT" };
            // The add result goes back on the context, and the next GetOrderPrepModel call is the
            // one that shows the new line.
            context.AddProductResult = repository.OrderPrepAddProduct(context);

            prep = repository.GetOrderPrepModel("OrderPrep", context);

            Assert.AreEqual("TSHIRT", prep.AllOrderPrepLines.Single().ProductCode);
            // A single TSHIRT line is expected, and the order total is expected to be 25.
            Assert.AreEqual(25m, prep.Total);
        }

        [TestMethod]
        public void OrderPrepShowsTheProductLineAdded()
        {
            var repository = Repository<OrderRepository>();
            var prep = repository.GetOrderPrepModel("OrderPrep", new OrderPrepVM { ViewModelGuid = Guid.NewGuid().ToString(), BillToMCID = "000000000078" });
            var context = new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid, ProductCode = "TSHIRT" };
            context.AddProductResult = repository.OrderPrepAddProduct(context);

            prep = repository.GetOrderPrepModel("OrderPrep", context);

            // These are the same steps as the test above, checked through OrderPrepLines instead
            // of AllOrderPrepLines.
            Assert.AreEqual("TSHIRT", prep.OrderPrepLines.Single().ProductCode);
        }

        [TestMethod]
        public void TheMembershipListsTheMembersSharingIt()
        {
            var shared = Repository<OrderRepository>().GetCustomerSharedMemberVM(null, new CustomerSharedMemberInfosVM { OrderNumber = "1000000000", OrderLineNumber = 1, CallerViewModelGuid = Guid.NewGuid().ToString() });

            var member = shared.SharedMemberInfos.Single();
            Assert.AreEqual("Jones, Mary", member.Name);
            Assert.AreEqual("Spouse", member.Classification);
            Assert.AreEqual("01/01/2024", member.MemberStatusDateString);
        }

        [TestMethod]
        public void TheFacilityCardsOfAMembershipComeFromItsAssociates()
        {
            // The cards come from the associates on the order line, so only the spouse's card id
            // is expected.
            var cards = Repository<OrderRepository>().GetOrderRelationshipFacilityCardView("1000000000", 1, Guid.NewGuid().ToString());

            Assert.AreEqual("Y0079", cards.OrderRelationshipFacilityCardList.Single().FacilityAccessId);
        }

        [TestMethod]
        public void TheConstituentsFamilyAndMembershipUnitAreListed()
        {
            var repository = Repository<CRM360Repository>();
            // One context serves both summaries, and each call builds its own view model from it.
            var context = new ModuleContext { MasterCustomerId = "000000000078", SubCustomerId = 0 };

            var family = repository.GetSummaryFamilyViewModel("SummaryFamilyView", false, context).Items.Single();
            var unit = repository.GetSummaryAssociatesViewModel("SummaryAssociatesView", false, context).Items.Single();

            // For the same person, the family view shows the name first then last, while the
            // associates view shows it last then first without a comma.
            Assert.AreEqual("Mary Jones", family.RelatedCustomer);
            Assert.AreEqual("Spouse", family.RelatedAs);
            Assert.AreEqual("000000000079", unit.MasterCustomerId);
            Assert.AreEqual("Jones Mary", unit.RelatedCustomer);
        }

        /// <summary>An order for Robert Smith saved through order prep with one childcare line (its grade question answered).</summary>
        private static string SavedChildcareOrder(OrderRepository repository)
        {
            // Starts a new order prep for bill-to 000000000078 under a new guid that every later
            // call here reuses.
            var prep = repository.GetOrderPrepModel("OrderPrep", new OrderPrepVM { ViewModelGuid = Guid.NewGuid().ToString(), BillToMCID = "000000000078" });
            var context = new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid, ProductCode = "AFTERCARE" };
            context.AddProductResult = repository.OrderPrepAddProduct(context);
            repository.GetOrderPrepModel("OrderPrep", context);
            // A bare view model carrying only the guid: the order itself is held in the session
            // under that guid. SaveOrderPrep is expected to set OrderNumber on this object.
            var save = new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid };
            // A failed first save is treated as waiting on the line's grade question. The issues
            // are read back from the session, each is answered with grade 03, and the order is
            // saved again.
            if (!repository.SaveOrderPrep("OrderPrep", save))
            {
                // Each issue becomes a GradeIssueViewModel with the same IssueKey, so the
                // repository can match the answer to the question it raised.
                save.Issues.AddRange(repository.GetOrderPrepModel("OrderPrep", new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid }).Issues
                    .Select(i => new Milerel.Web.Models.Shared.ValidationIssues.GradeIssueViewModel { IssueKey = i.IssueKey, AssignGrade = true, Grade = "03" }));
                Assert.IsTrue(repository.SaveOrderPrep("OrderPrep", save));
            }
            // Whether the order saved on the first or the second attempt, this is the number
            // SaveOrderPrep wrote onto save.
            return save.OrderNumber;
        }

        [TestMethod]
        public void ThreeChildcareDaysGiveTheirSessionRowAndACalendar()
        {
            var repository = Repository<OrderRepository>();
            string orderNo = SavedChildcareOrder(repository);

            // An AM session on Monday, Wednesday and Friday; Tuesday and Thursday keep their
            // default of false.
            var days = new ChildCareOrderParticipation { SessionType = "AM", Monday = true, Wednesday = true, Friday = true };
            var saved = repository.ChildCareParticipationUpdateInfo("Order.ChildCareParticipationDetailEdit", new ChildCareParticipationInfo { OrderNo = orderNo, OrderLineNo = 1,
                BillingCycle = "MONTHLY", ParticipationDetails = new System.Collections.Generic.List<ChildCareOrderParticipation> { days }, CallerViewModelGuid = Guid.NewGuid().ToString() });

            // The issue messages are joined with '|' into the failure message, so a failure shows
            // the reasons.
            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            var edit = repository.GetChildCareParticipationInfo("Order.ChildCareParticipationDetailEdit", new ChildCareParticipationInfo { OrderNo = orderNo, OrderLineNo = 1, CallerViewModelGuid = Guid.NewGuid().ToString() }, true);
            // Single() also checks that the reread schedule has exactly one AM row.
            var am = edit.ParticipationDetails.Single(d => d.SessionType == "AM");
            Assert.IsTrue(am.Monday && am.Wednesday && am.Friday && !am.Tuesday && !am.Thursday);
            var firstDay = repository.GetChildCareOrderAttendance("Order.ChildCareOrderAttendanceEdit", new ChildCareOrderAttendance { ObjectID = orderNo + "|1", CallerViewModelGuid = Guid.NewGuid().ToString() });
            // The calendar is expected to open on a scheduled day itself (MoveToDetailPage false),
            // and that day is one of the three chosen.
            Assert.IsFalse(firstDay.MoveToDetailPage);
            CollectionAssert.Contains(new[] { "Monday", "Wednesday", "Friday" }, firstDay.Day);
            Assert.IsTrue(firstDay.Scheduled);
        }

        [TestMethod]
        public void ACoPayorLeftOutIsAskedForAndTheCorrectedLineSaves()
        {
            var repository = Repository<OrderRepository>();
            // The helper returns the order number as text, while the split-bill view model takes
            // it as a long.
            long orderNo = long.Parse(SavedChildcareOrder(repository));
            var form = repository.GetSplitBillCoPayor(null, new SplitBillCoPayorVM { OrderNo = orderNo, OrderLineNo = 1, ViewModelGuid = Guid.NewGuid().ToString() });
            form.SplitBillPercentage = 50;

            // The first update, with 50 percent but no co-payor, is expected to return exactly
            // this one message. The same form is then completed and sent again.
            var missing = repository.UpdateSplitBillCoPayor(null, form).Issues.Select(i => i.Message).ToList();
            // A second seeded customer id fills in the co-payor for the corrected update.
            form.CoPayorMCID = "COTTONWOOD";
            var saved = repository.UpdateSplitBillCoPayor(null, form);

            CollectionAssert.AreEqual(new[] { "CoPayor cannot be empty." }, missing);
            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
        }

        [TestMethod]
        public void AMeetingLineAsksItsClassQuestions()
        {
            var repository = Repository<OrderRepository>();
            var prep = repository.GetOrderPrepModel("OrderPrep", new OrderPrepVM { ViewModelGuid = Guid.NewGuid().ToString(), BillToMCID = "000000000078" });
            // SelectedOrderLineNum 1 points the following grade call at the CONF line just added,
            // which is the first line of this new order.
            var context = new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid, ProductCode = "CONF", SelectedOrderLineNum = 1 };
            context.AddProductResult = repository.OrderPrepAddProduct(context);

            // Saving with grading returns the line's class questions. Exactly these two texts are
            // expected, in any order.
            var questions = repository.SaveOrderPrepAndGradeAdditionalInfo("OrderPrep", context).QuestionList.Select(q => q.QuestionText).ToList();

            CollectionAssert.AreEquivalent(new[] { "T-shirt size", "Allergies or health notes" }, questions);
        }

        [TestMethod]
        public void ASavedOrdersAnswerOpensAgain()
        {
            var repository = Repository<OrderRepository>();
            string orderNo = SavedChildcareOrder(repository);
            // Opens the saved order by OrderNumber under a new guid, which loads it back into
            // order prep.
            var prep = repository.GetOrderPrepModel("OrderPrep", new OrderPrepVM { ViewModelGuid = Guid.NewGuid().ToString(), OrderNumber = orderNo });
            var size = repository.SaveOrderPrepAndGradeAdditionalInfo("OrderPrep", new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid, SelectedOrderLineNum = 1 })
                .QuestionList.Single(q => q.QuestionText == "T-shirt size");
            // Answers that question with subcode M; the order is then saved again so the answer is
            // written.
            repository.SaveAllAnswerInfo(null, new PreferencesVM { ViewModelGuid = prep.ViewModelGuid, OrderNumber = orderNo, OrderLineNumber = 1,
                QuestionAnswerID = size.QuestionAnswerID, QuestionList = new System.Collections.Generic.List<Question> { new Question { AnswerSubcode = "M" } } });
            Assert.IsTrue(repository.SaveOrderPrep("OrderPrep", new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid }));

            // Read back under a new guid, so nothing from the editing session is reused. Subcode M
            // is expected to come back as the text Medium.
            var reopened = repository.GetQuestionData(null, new PreferencesVM { ViewModelGuid = Guid.NewGuid().ToString(), OrderNumber = orderNo, OrderLineNumber = 1, QuestionAnswerID = size.QuestionAnswerID });

            Assert.AreEqual("Medium", reopened.AnswerText);
        }

        [TestMethod]
        public void ASavedShirtLinesAnswerOpensAgainWithAllItsAnswers()
        {
            var repository = Repository<OrderRepository>();
            var prep = repository.GetOrderPrepModel("OrderPrep", new OrderPrepVM { ViewModelGuid = Guid.NewGuid().ToString(), BillToMCID = "000000000078" });
            var context = new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid, ProductCode = "TSHIRT" };
            context.AddProductResult = repository.OrderPrepAddProduct(context);
            repository.GetOrderPrepModel("OrderPrep", context);
            var save = new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid };
            // The TSHIRT order is saved first so that save.OrderNumber exists for the answer
            // calls.
            Assert.IsTrue(repository.SaveOrderPrep("OrderPrep", save));
            // IsAllQuestionAnswerWorkFlow takes the all-questions path, answering the line's one
            // question with free text. The order is saved once more afterwards.
            repository.SaveAllAnswerInfo(null, new PreferencesVM { ViewModelGuid = prep.ViewModelGuid, OrderNumber = save.OrderNumber, OrderLineNumber = 1, IsAllQuestionAnswerWorkFlow = true,
                QuestionList = new System.Collections.Generic.List<Question> { new Question { AnswerText = "ROBERT" } } });
            Assert.IsTrue(repository.SaveOrderPrep("OrderPrep", new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid }));

            // Read back under a new guid, the line is expected to still hold exactly one question,
            // with the text that was saved.
            var reopened = repository.GetAllQuestionAnswerInfo(null, new PreferencesVM { ViewModelGuid = Guid.NewGuid().ToString(), OrderNumber = save.OrderNumber, OrderLineNumber = 1, IsAllQuestionAnswerWorkFlow = true });

            Assert.AreEqual("ROBERT", reopened.QuestionList.Single().AnswerText);
        }

        [TestMethod]
        public void TheProgramOffersItsRelatedProductAndTheBranchItsPackage()
        {
            var repository = Repository<OrderRepository>();

            // Adding product 241 is expected to offer exactly one related product, TSHIRT.
            var related = repository.SaveAddtoProductAndGetRelatedProducts(null, new AddProductToOrder { ProductId = 241, CallerViewModelGuid = Guid.NewGuid().ToString() });
            // For branch MAIN and code PCK, exactly one entry is expected.
            var packages = repository.GetProductsByBranchList("MAIN", "PCK").Collection;

            Assert.AreEqual("TSHIRT", related.RelatedProducts.Single().ProductCode);
            Assert.AreEqual("Family package", packages.Single().Desc);
        }

        [TestMethod]
        public void ADeferredBatchIsMarkedForPostingButADirectOneIsNot()
        {
            // Built directly instead of through Repository<T>, so HttpContext.Current is set by
            // hand on the next line.
            var batches = new Milerel.Web.Repositories.Generated.Base.AccountingBatchRepository { State = StateConfiguration.GetStateInstance() };
            HttpContext.Current = Http;

            // Marking B0001 for posting is expected to come back with an error issue. Marking
            // B2401 is expected to succeed, which the action lists below show.
            var direct = batches.GetValidationViewModelViewModel("ValidationView", false, new ValidationViewModel { ViewModelGuid = Guid.NewGuid().ToString(), Batch = "B0001", BatchAction = "MarkBatchForPosting" });
            batches.GetValidationViewModelViewModel("ValidationView", false, new ValidationViewModel { ViewModelGuid = Guid.NewGuid().ToString(), Batch = "B2401", BatchAction = "MarkBatchForPosting" });

            Assert.IsTrue(direct.ErrorIssues.Any());
            // After marking, B2401 offers unmarking, while B0001 still offers finalising because
            // it was never marked.
            CollectionAssert.Contains(batches.BatchActions("B2401"), "UnmarkDeferredBatch");
            CollectionAssert.Contains(batches.BatchActions("B0001"), "FinalizeBatch");
        }

        [TestMethod]
        public void AProfileWithNameAddressContactAndFamilyIsSixtyPercentComplete()
        {
            // The seeded constituent's profile is expected to be at 60 percent, with relationships
            // complete and demographics not.
            var profile = Repository<CRM360Repository>().GetCustomerProfileCompletionInfo("ProfileSummaryProgressBar", new Milerel.Web.Models.Community.CRM360.ProfileCompletionVM { MasterCustomerId = "000000000078", SubCustomerId = 0 });

            Assert.IsTrue(profile.RelationshipComplete);
            Assert.IsFalse(profile.DemographicComplete);
            Assert.AreEqual(60, profile.ProfileCompletionPercentage);
        }

        [TestMethod]
        public void AnAlertOnTheConstituentShowsAtTheFacilityDesk()
        {
            // The alert is added through the API collection directly rather than a repository. The
            // check-in summary is then expected to carry its message.
            var alerts = (API.Generated.CustomerInfo.CustomerAlerts)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.CustomerInfo, "CustomerAlerts");
            var alert = alerts.Add();
            alert.MasterCustomerId = "000000000078";
            alert.OrganizationId = "MILEREL";
            alert.OrganizationUnitId = "MILEREL";
            alert.AlertMessage = "Locker key not returned";
            Assert.IsTrue(alerts.Save());

            Assert.AreEqual("Locker key not returned", CheckIn("000000000078", 0).AlertMessage);
        }

        [TestMethod]
        public void AConstituentAddedToAPurchasingGroupIsAnActiveMember()
        {
            var repository = Repository<CRM360Repository>();
            // STAFF is expected to be the only purchasing group offered.
            var groups = repository.GetAddToPurchasingGroups(null, new AddToPurchasingGroupListVM { ViewModelGuid = Guid.NewGuid().ToString() });
            Assert.AreEqual("STAFF", groups.PurchasingGroups.Single().PurchasingGroup);

            // The save returns the new membership's ObjectId, which is not empty on success.
            var saved = repository.SavePurchasingGroup(new AddToPurchasingGroupListVM { MasterCustomerId = "000000000079", SubCustomerId = 0, SelectedPurchasingGroup = "STAFF" });

            Assert.IsFalse(string.IsNullOrEmpty(saved.ObjectId));
            // Reread through the purchasing group view for the same constituent, the new
            // membership is expected to be active.
            var member = repository.GetPurchasingGroupViewModel(new ModuleContext { MasterCustomerId = "000000000079", SubCustomerId = 0 }, false).PurchasingGroups.Single();
            Assert.AreEqual("STAFF", member.PurchasingGroup);
            Assert.IsTrue(member.ActiveFlag);
        }

        [TestMethod]
        public void RemovingAMemberKeepsThePurchasingGroup()
        {
            var repository = Repository<CRM360Repository>();
            // Adds a membership for a separate customer id, then deletes it by the returned
            // ObjectId.
            var saved = repository.SavePurchasingGroup(new AddToPurchasingGroupListVM { MasterCustomerId = "COTTONWOOD", SubCustomerId = 0, SelectedPurchasingGroup = "STAFF" });

            var left = repository.DeletePurchasingGroup(new ModuleContext { MasterCustomerId = "COTTONWOOD" }, saved.ObjectId);

            // The delete returns the customer's remaining groups, which are now none, while STAFF
            // itself is still offered.
            Assert.AreEqual(0, left.PurchasingGroups.Count);
            var groups = repository.GetAddToPurchasingGroups(null, new AddToPurchasingGroupListVM { ViewModelGuid = Guid.NewGuid().ToString() });
            Assert.AreEqual("STAFF", groups.PurchasingGroups.Single().PurchasingGroup);
        }

        /// <summary>The head of a household: a new constituent at an address, its validated form taken.</summary>
        private static API.Generated.CustomerInfo.IndividualCustomer NewHead()
        {
            // Works on the API collection directly, outside any repository.
            var customers = (API.Generated.CustomerInfo.IndividualCustomers)Milerel.Global.GetCollection(new API.Core.BusinessContext("ADMIN", "MILEREL", "MILEREL"), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");
            var head = (API.Generated.CustomerInfo.IndividualCustomer)customers.Add();
            head.FirstName = "Hal";
            // A "N" guid is 32 hex digits and the first 8 are kept, giving a surname such as
            // "Home3f2a9c1b". This lets each call make a distinct household.
            head.LastName = "Home" + Guid.NewGuid().ToString("N").Substring(0, 8);
            var address = head.CreateDefaultAddress();
            address.AddressTypeCode = "HOME";
            address.Address.Address1 = "4 Oak Street";
            address.Address.City = "Springfield";
            address.Address.State = "IL";
            address.Address.PostalCode = "62704";
            // The first save's result is ignored because it is expected to raise a validation
            // question. Its first issue is answered with the response named None, and the
            // collection is saved again.
            customers.Save();
            var question = customers.ValidationIssues[0];
            question.Responses.SelectedResponse = question.Responses["None"];
            Assert.IsTrue(customers.Save());
            // Callers use the saved head's MasterCustomerId as their household context.
            return head;
        }

        /// <summary>A member added to the household of a new head as the household screen saves him.</summary>
        private static ConstituentAdditionViewModel AddMember(CRM360Repository repository, ModuleContext context, string firstName, string lastName)
        {
            // The household form for the context's head. Its guid ties the following save to the
            // same session state.
            var form = repository.GetConstituentAdditionViewModel("HouseholdView", context);
            Assert.AreEqual(context.MasterCustomerId, form.MasterCustomerId);
            // Each member is a family-type spouse both ways with the individual class; only the
            // names differ between callers.
            var posted = new ConstituentAdditionViewModel { ViewModelGuid = form.ViewModelGuid, MasterCustomerId = form.MasterCustomerId, FirstName = firstName, LastName = lastName,
                RelationshipType = "FAMILY", RelationshipCode = "SPOUSE", ReciprocalCode = "SPOUSE", ConstituentClass = "INDIV" };
            // If the save comes back with a question issue, the same post is sent again carrying a
            // DuplicateCustomerIssueViewModel with that issue's key. Single() makes the helper
            // fail if there is more than one question.
            var saved = repository.SaveSharedAddressConstituent("HouseholdView", posted, true);
            if (saved.QuestionIssues.Any())
            {
                posted.Issues.Add(new Milerel.Web.Models.Shared.ValidationIssues.DuplicateCustomerIssueViewModel { IssueKey = saved.QuestionIssues.Single().IssueKey });
                saved = repository.SaveSharedAddressConstituent("HouseholdView", posted, true);
            }
            // The result is returned either way, so callers that care check IsSaved themselves.
            return saved;
        }

        [TestMethod]
        public void AMemberAddedToAHouseholdSharesTheHeadsAddressAndIsRelatedToHim()
        {
            var head = NewHead();
            var repository = Repository<CRM360Repository>();
            // The same context is used to add the member and to list the household afterwards.
            var context = new ModuleContext { MasterCustomerId = head.MasterCustomerId, ViewModelGuid = Guid.NewGuid().ToString() };

            var saved = AddMember(repository, context, "Liz", head.LastName);

            Assert.IsTrue(saved.IsSaved.GetValueOrDefault(), string.Join("|", saved.Issues.Select(i => i.Message)));
            // The new head's household list is expected to hold only the added member, named first
            // then last.
            var member = repository.GetConstituentSharedAddressViewModel("HouseholdView", context).ConstituentList.Single();
            Assert.AreEqual("Liz " + head.LastName, member.ConstituentName);
            Assert.AreEqual("SPOUSE", member.RelationshipCode);
        }

        [TestMethod]
        public void AMemberAddedToAHouseholdIsFoundByTheConstituentSearch()
        {
            var head = NewHead();
            // A fresh surname, so the search below matches exactly this member.
            var lastName = "Kin" + Guid.NewGuid().ToString("N").Substring(0, 8);

            Assert.IsTrue(AddMember(Repository<CRM360Repository>(), new ModuleContext { MasterCustomerId = head.MasterCustomerId, ViewModelGuid = Guid.NewGuid().ToString() }, "Liz", lastName).IsSaved.GetValueOrDefault());

            // The search repository comes from the shared layer but is made the same way. Its
            // LabelName shows the first name then the last name.
            var found = Repository<Milerel.Web.Repositories.Shared.CRM360SearchRepository>().GetSearchResultsViewModel("SearchResultsView", false,
                new Milerel.Web.Models.Shared.Search.CRM360.CRM360SearchVM { SearchString = lastName }, "SearchDataView").Results.Single();
            Assert.AreEqual("Liz " + lastName, found.LabelName);
        }

        [TestMethod]
        public void ANewConstituentBecomesAMemberFromTheMakeMeMemberPage()
        {
            var repository = Repository<OrderRepository>();
            var guid = Guid.NewGuid().ToString();
            // The page as it is posted: its own guid is the shared one.
            var page = new MakeMeMemberVM { ViewModelGuid = guid, SharedViewModelGuid = guid, MasterCustomerId = NewHead().MasterCustomerId,
                CustomerSection = new MakeMeMemberCustomerInfoSectionViewModel { ProductId = 3 } };

            // Sets up the order for the page. Afterwards the session holds the API order
            // collection that the test reads back below.
            repository.MakeMeMemberInitOrderEntryVM("MakeMeMember", page);

            // Validity is checked before saving, and the page's issue messages are joined into the
            // failure message.
            Assert.IsTrue(repository.IsMakeMeMemberOrderValid(page), string.Join("|", page.Issues.Select(i => i.Message)));
            // The key is the repository's SessionKey, a dot, the page guid and "_APIObj"; with
            // SessionKey S and guid g this gives "S.g_APIObj".
            var order = repository.State.Session.Get<API.Generated.OrderInfo.OrderMasters>(repository.SessionKey + "." + guid + "_APIObj");
            // Saves the session's order with an empty list. The first detail line of the first
            // order is expected to carry FAMILY.
            Assert.IsTrue(repository.SaveOrder(page, order, new System.Collections.Generic.List<string>(), false), string.Join("|", page.Issues.Select(i => i.Message)));
            Assert.AreEqual("FAMILY", order[0].Details[0].ProductCode);
        }

        [TestMethod]
        public void AssociatesBeyondWhatTheMembershipAllowsAreNotSaved()
        {
            var head = NewHead();
            var context = new ModuleContext { MasterCustomerId = head.MasterCustomerId, ViewModelGuid = Guid.NewGuid().ToString() };
            // Adds four members to a new head's household, each through a new repository but with
            // the same context.
            foreach (var name in new[] { "Ann", "Ben", "Cy", "Di" })
                AddMember(Repository<CRM360Repository>(), context, name, head.LastName);
            var repository = Repository<OrderRepository>();
            var guid = Guid.NewGuid().ToString();
            var page = new MakeMeMemberVM { ViewModelGuid = guid, SharedViewModelGuid = guid, MasterCustomerId = head.MasterCustomerId,
                CustomerSection = new MakeMeMemberCustomerInfoSectionViewModel { ProductId = 3 } };
            repository.MakeMeMemberInitOrderEntryVM("MakeMeMember", page);
            var order = repository.State.Session.Get<API.Generated.OrderInfo.OrderMasters>(repository.SessionKey + "." + guid + "_APIObj");
            Assert.IsTrue(repository.SaveOrder(page, order, new System.Collections.Generic.List<string>(), false));
            // The family membership takes the head and three associates: all four of his family are chosen.
            var list = repository.GetLinkedMemberAssociatesList(null, new LinkedNonLinkedMemberAssociatesViewModel { ViewModelGuid = Guid.NewGuid().ToString(),
                MasterCustomerId = head.MasterCustomerId, OrderNumber = order[0].OrderNumber, OrderLineNumber = 1 });
            // Every associate in the list is flagged to be added to the membership.
            list.MemberAssociateItems.ForEach(a => a.AddToMemberAssociateFlag = true);

            // The four flagged associates are more than the membership takes. The list still holds
            // four items, but the membership is expected to have no sharers afterwards.
            repository.SaveMemberAssociatesInfo(null, list);

            Assert.AreEqual(4, list.MemberAssociateItems.Count);
            Assert.AreEqual(0, repository.GetCustomerSharedMemberVM(null, new CustomerSharedMemberInfosVM { OrderNumber = order[0].OrderNumber, OrderLineNumber = 1,
                CallerViewModelGuid = Guid.NewGuid().ToString() }).SharedMemberInfos.Count);
        }

        [TestMethod]
        public void AMembersFacilityCardIsSavedOnHerAlone()
        {
            Repository<OrderRepository>().SaveOrderRelationshipFacilityCardView(new OrderRelationshipFacilityCardViewModelList
            {
                MasterCustomerId = "000000000078", OrderNumber = "1000000000", OrderLineNumber = 1, SharedViewModelGuid = Guid.NewGuid().ToString(),
                OrderRelationshipFacilityCardList = new System.Collections.Generic.List<OrderRelationshipFacilityCardViewModel> { new OrderRelationshipFacilityCardViewModel { MasterCustomerId = "000000000079", FacilityAccessId = "Y0079" } }
            });

            // Reads 000000000078's own customer record straight from the API, without going
            // through a repository.
            var customers = (API.Generated.CustomerInfo.Customers)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Fill();
            // His card number is expected to stay Y0078, so the save wrote the card only onto the
            // member's record.
            Assert.AreEqual("Y0078", customers.Cast<API.Generated.CustomerInfo.Customer>().Single().DRATATIXFacilityCardNumber);
        }
    }
}
