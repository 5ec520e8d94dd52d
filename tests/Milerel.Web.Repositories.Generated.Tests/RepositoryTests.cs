/*
 * Drives the site's generated repositories end to end against a live API and database, the way the
 * controllers call them, and checks what was saved by reading the rows back. StartUp runs once and
 * builds a single HttpContext with an in-process session and an authenticated ADMIN principal,
 * then initializes the API and the state configuration. Repository<T> puts that context back on
 * the current thread and gives each repository a state instance, so repository calls are made
 * after it has run. Helpers such as Create, Answer, AddAddress, NewOrder and SavedOrder replay a
 * screen's post-backs, including answering the questions a save raises and saving again.
 * Collection<T> reads customer rows through the API to confirm the results. Tests use GUID
 * fragments for unique names so they can run repeatedly against the same database, while others
 * rely on seeded records such as customer 000000000078, product 2 and committee BOARD.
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
using Milerel.Web.Models.Generated.AccountingBatch;
using Milerel.Web.Models.Generated.Committee;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Models.Shared.CustomerAddress.Context;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Models.Shared.ValidationIssues;
using TIMSS.Enumerations;
using TIMSS.Client.Implementation.Security.Authentication;
using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;

namespace Milerel.Web.Repositories.Generated.Tests
{
    /// <summary>
    /// Milerel.Web.Repositories.Generated's repositories as the site's controllers get them: the API on the database that
    /// db/pg.sh starts, a signed-in ADMIN request with a session, and the site's validation issues.
    /// </summary>
    [TestClass]
    public class RepositoryTests
    {
        /// <summary>
        /// A hosted worker request rooted at the test's base directory, so a real HttpContext can
        /// be built without a web server; the virtual root is "/", and response output goes to
        /// TextWriter.Null.
        /// </summary>
        private sealed class Request : SimpleWorkerRequest
        {
            /// <summary>
            /// The test run's output directory, which serves as both the physical application root
            /// and the target of MapPath.
            /// </summary>
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            /// <summary>
            /// Leading slashes are trimmed because Path.Combine discards the first argument when
            /// the second one is rooted; for example, "/bin/x.config" maps to Root plus
            /// "bin/x.config" instead of the drive root.
            /// </summary>
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        /// <summary>
        /// The one signed-in context built in StartUp. Repository&lt;T&gt; reassigns it to
        /// HttpContext.Current, because test methods can run on threads other than the one that ran
        /// StartUp.
        /// </summary>
        private static HttpContext Http;

        /// <summary>
        /// Runs once before any test in the class. Every test depends on the context, the API
        /// initialization and the state configuration set up here.
        /// </summary>
        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Starting System.Web swaps in the web configuration system, which finds no Web.config
            // here: the test's own configuration is put back.
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            // The executable's configuration object has to be read before the HttpContext is
            // constructed, because constructing it replaces this static field.
            var exeConfig = configSystem.GetValue(null);
            // Sets the application virtual path that System.Web reads from the app domain's data
            // to "/", matching the virtual root Request reports.
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            var http = new HttpContext(new Request());
            // Puts the captured configuration system back, so later ConfigurationManager reads
            // still see the test assembly's configuration file.
            configSystem.SetValue(null, exeConfig);
            // Attaches an in-process session with id "test", a 20-minute timeout, cookie mode and
            // the new-session flag set. The repositories keep forms in it between calls under
            // their ViewModelGuid, which is what lets a later call continue a form opened earlier.
            SessionStateUtility.AddHttpSessionStateToContext(http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            // The claim values ADMIN, MILEREL and MILEREL match the BusinessContext the helpers
            // build for direct API reads. Giving "ApplicationCookie" as the authentication type
            // makes the identity count as authenticated.
            http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            HttpContext.Current = Http = http;
            // The assertion makes class setup fail, and so every test fail, if API initialization
            // returns false.
            Assert.IsTrue(MilerelInitializer.Initialize(AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            // Runs after the API is initialized, since every repository created later asks
            // StateConfiguration for its state.
            StateConfiguration.Initialize();
        }

        /// <summary>
        /// Creates a repository the way a controller would. It first restores the signed-in context
        /// and then sets State, so the repository's calls see the ADMIN user and the shared
        /// session.
        /// </summary>
        private static T Repository<T>() where T : Milerel.Web.Controllers.Core.BaseControllerRepository, new()
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            return new T { State = StateConfiguration.GetStateInstance() };
        }

        /// <summary>
        /// Loads one CustomerInfo collection as ADMIN. The filter argument holds name/value pairs,
        /// so ("MasterCustomerId", "000000000078") adds one filter; an odd count fails with an
        /// index error when reading filter[i + 1].
        /// </summary>
        private static T Collection<T>(string name, params string[] filter) where T : BusinessObjectCollection
        {
            // The namespace is fixed to CustomerInfo, which is why the product check further down
            // builds its ProductInfo collection directly instead of using this helper.
            var collection = (T)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.CustomerInfo, name);
            for (int i = 0; i < filter.Length; i += 2)
                collection.Filter.Add(filter[i], filter[i + 1]);
            // Fill runs the query with every filter added above; without a filter, the whole
            // collection is loaded.
            collection.Fill();
            return collection;
        }

        /// <summary>
        /// The create screen's save of a new constituent (I or C) at an address, the questions it
        /// asks answered as the screen posts them back: the validated address is taken, a possible
        /// duplicate is saved anyway.
        /// </summary>
        private static ConstituentNameAndAddressViewModel Create(string customerType, Action<ConstituentNameAndAddressViewModel> name, string street, string postalCode)
        {
            // A single repository instance is used for the opening load and every save, so each
            // save goes through the same state and session that produced the form.
            var repository = Repository<CRM360Repository>();
            // "I" opens the individual form and any other code opens the company form; the opening
            // call gives the form the ViewModelGuid that later saves reuse.
            ConstituentNameAndAddressViewModel form = customerType == "I"
                ? (ConstituentNameAndAddressViewModel)repository.GetIndividualNameAndAddressViewModel("CreateIndividualNameAndAddressView", true, new ModuleContext { CustomerType = "I" })
                : repository.GetCompanyNameAndAddressViewModel("CreateCompanyNameAndAddressView", true, new ModuleContext { CustomerType = "C" });
            // The callback has to cast the form to the matching concrete type, as Person does for
            // individuals.
            name(form);
            // The address entry sits several levels down in the form and is filled in place, so
            // the save posts the same object that was opened.
            var address = form.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail;
            // Individuals get a HOME address and companies a BUSINESS one; the primary-address
            // tests later expect HOME to be the address that remains.
            address.AddressTypeCode = customerType == "I" ? "HOME" : "BUSINESS";
            address.AddressLine1 = street;
            address.City = "Springfield";
            address.State = "IL";
            address.PostalCode = postalCode;
            // The individual create view name is passed for companies too, so the same view name
            // identifies both kinds of form.
            var saved = repository.SaveConstituentNameAndAddressViewModel("CreateIndividualNameAndAddressView", form);
            // Answers address questions in up to two more saves, each time taking the validator's
            // version of the address. Any other question, such as a possible duplicate, ends the
            // loop and is returned unanswered, which the duplicate test relies on.
            for (int round = 0; round < 2 && saved.QuestionIssues.Any(i => i is AddressIssueViewModel); round++)
                saved = repository.SaveConstituentNameAndAddressViewModel("CreateIndividualNameAndAddressView", Answer(form, saved, i => ((AddressIssueViewModel)i).UseUserAddess = false));
            return saved;
        }

        /// <summary>The form posted back with the save's questions, each answered.</summary>
        private static ConstituentNameAndAddressViewModel Answer(ConstituentNameAndAddressViewModel form, ConstituentNameAndAddressViewModel saved, Action<BaseIssueViewModel> answer)
        {
            // The post back is a new model of the same concrete type as the opened form. It
            // carries only the guid, the customer type and the answers; the names and address are
            // not posted again.
            var posted = form is IndividualNameAndAddressViewModel ? (ConstituentNameAndAddressViewModel)new IndividualNameAndAddressViewModel() : new CompanyNameAndAddressViewModel();
            posted.ViewModelGuid = form.ViewModelGuid;
            posted.CustomerType = form.CustomerType;
            // As the screen posts them: the question's type and key, and the answer.
            posted.Issues.AddRange(saved.QuestionIssues.Select(i => { var q = (BaseIssueViewModel)Activator.CreateInstance(i.GetType()); q.IssueKey = i.IssueKey; return q; }));
            // The callback sets the answer on every question; an empty callback, as the duplicate
            // test passes, posts each question with its default answer.
            posted.Issues.ForEach(answer);
            return posted;
        }

        /// <summary>An individual's first and last name on the create form.</summary>
        private static Action<ConstituentNameAndAddressViewModel> Person(string firstName, string lastName, string middleName = null)
        {
            // Returns a callback for Create that fails with a cast error on a company form. When
            // middleName is omitted, MiddleName is set to null.
            return f => { var i = (IndividualNameAndAddressViewModel)f; i.FirstName = firstName; i.LastName = lastName; i.MiddleName = middleName; };
        }

        /// <summary>
        /// Reads one customer by master id from the named collection; Single throws unless exactly
        /// one row matches.
        /// </summary>
        private static T Customer<T>(string collection, string masterCustomerId) where T : API.Generated.CustomerInfo.Customer
        {
            return Collection<API.Generated.CustomerInfo.Customers>(collection, "MasterCustomerId", masterCustomerId).Cast<T>().Single();
        }

        [TestMethod]
        public void ANewIndividualIsSavedWithHisNamesAndTheValidatedAddress()
        {
            // Takes eight hex characters of a new GUID, so each run creates a last name no earlier
            // run has used.
            var lastName = "Doe" + Guid.NewGuid().ToString("N").Substring(0, 8);

            var saved = Create("I", Person("Jane", lastName, "Q"), "5 elm street", "62704");

            Assert.AreEqual(ResultType.Success, saved.ResultType, saved.ResultMessage);
            var customer = Customer<API.Generated.CustomerInfo.Customer>("IndividualCustomers", saved.MasterCustomerId);
            // For a last name of "Doe1a2b3c4d", the label name is "Jane Q Doe1a2b3c4d" and the
            // last-first name is "Doe1a2b3c4d, Jane Q".
            Assert.AreEqual("Jane Q " + lastName, customer.LabelName);
            Assert.AreEqual(lastName + ", Jane Q", customer.LastFirstName);
            // The search name is the upper-cased last, first and middle names separated by
            // semicolons, followed by three empty fields.
            Assert.AreEqual(lastName.ToUpper() + ";JANE;Q;;;", customer.SearchName);
            // The lower-case "5 elm street" was posted, so "5 ELM ST" shows that Create's answer
            // accepted the validator's standardized address.
            Assert.AreEqual("5 ELM ST", customer.PrimaryAddress.Address.Address1);
            // The primary address carries the customer's label name as its own.
            Assert.AreEqual(customer.LabelName, customer.PrimaryAddress.LabelName);
        }

        [TestMethod]
        public void ANewCompanyIsNamedAfterItsNameAndPrefix()
        {
            var name = "Acme " + Guid.NewGuid().ToString("N").Substring(0, 8);

            // The prefix is placed in front of the name on the label and moved after a comma in
            // the last-first form, as the two assertions below show.
            var saved = Create("C", f => { ((CompanyNameAndAddressViewModel)f).CompanyName = name; ((CompanyNameAndAddressViewModel)f).Prefix = "The"; }, "9 Mill Road", "62702");

            Assert.AreEqual(ResultType.Success, saved.ResultType, saved.ResultMessage);
            var company = Customer<API.Generated.CustomerInfo.Customer>("CompanyCustomers", saved.MasterCustomerId);
            Assert.AreEqual("The " + name, company.LabelName);
            Assert.AreEqual(name + ", The", company.LastFirstName);
        }

        [TestMethod]
        public void ACopyOfAConstituentIsAskedAboutWithTheMatchAndSavedWhenTheUserGoesOn()
        {
            var lastName = "Twin" + Guid.NewGuid().ToString("N").Substring(0, 8);
            // The first constituent uses the same names and address as the second, so the second
            // save finds it as a possible match.
            var first = Create("I", Person("Ada", lastName), "7 Birch Lane", "62703");
            var repository = Repository<CRM360Repository>();
            IndividualNameAndAddressViewModel form = null;

            // The closure captures the opened form so it can be posted again below, because Create
            // returns only the save's result.
            var asked = Create("I", f => { form = (IndividualNameAndAddressViewModel)f; Person("Ada", lastName)(f); }, "7 Birch Lane", "62703");

            // Single requires the duplicate question to be the only one left; Create's loop has
            // already answered any address question.
            var question = (DuplicateCustomerIssueViewModel)asked.QuestionIssues.Single();
            // The question lists exactly one existing match, the constituent created first, along
            // with its display name.
            Assert.AreEqual(first.MasterCustomerId, question.ExistingCustomers.Single().MasterCustomerId);
            Assert.AreEqual("Ada " + lastName, question.ExistingCustomers.Single().Name);
            // The answer callback leaves each question's default, and posting the form back that
            // way lets the save go ahead.
            var saved = repository.SaveConstituentNameAndAddressViewModel("CreateIndividualNameAndAddressView", Answer(form, asked, i => { }));
            Assert.AreEqual(ResultType.Success, saved.ResultType, saved.ResultMessage);
            // Both constituents now exist under the shared unique last name.
            Assert.AreEqual(2, Collection<API.Generated.CustomerInfo.IndividualCustomers>("IndividualCustomers", "LastName", lastName).Count);
        }

        [TestMethod]
        public void APhoneAndAnEmailAreSavedWithTheirSearchFormsAndTheBlankRowsLeftOut()
        {
            var repository = Repository<CRM360Repository>();
            var saved = Create("I", Person("Cy", "Comm" + Guid.NewGuid().ToString("N").Substring(0, 8)), "8 Ash Street", "62701");
            // The contact form is opened for the constituent that was just created, so the save
            // below adds its first communications.
            var form = repository.GetIndividualContactInformationViewModel("CreateIndividualContactInformationView", true, new ModuleContext { MasterCustomerId = saved.MasterCustomerId });
            form.PhoneCommunicationDetail.FormattedAddress = "(217) 555-0142";
            form.PhoneCommunicationDetail.Location = "HOME";
            form.EmailCommunicationDetail.FormattedAddress = "cy@example.com";
            form.EmailCommunicationDetail.Location = "WORK";

            var result = repository.SaveIndividualContactInformation("CreateIndividualContactInformationView", form);

            // The joined messages appear in the assertion failure, which shows every issue the
            // save raised.
            Assert.AreEqual(0, result.Issues.Count, string.Join("|", result.Issues.Select(i => i.Message)));
            // Rows are sorted by type code so EMAIL comes before PHONE. Exactly two rows means the
            // form's other, blank entries were not saved.
            var communications = Collection<API.Generated.CustomerInfo.CustomerCommunications>("CustomerCommunications", "MasterCustomerId", saved.MasterCustomerId)
                .Cast<API.Generated.CustomerInfo.CustomerCommunication>().OrderBy(c => c.CommTypeCode).Select(c => c.CommTypeCode + " " + c.SearchPhoneAddress);
            // The search forms keep only the phone's digits and upper-case the email address.
            CollectionAssert.AreEqual(new[] { "EMAIL CY@EXAMPLE.COM", "PHONE 2175550142" }, communications.ToArray());
        }

        [TestMethod]
        public void TheAddressAndContactFormsOfferTheOneActiveCountry()
        {
            var repository = Repository<CRM360Repository>();

            // Both forms are opened with false, and the contact form uses seeded customer
            // 000000000078 instead of creating one.
            var create = repository.GetIndividualNameAndAddressViewModel("CreateIndividualNameAndAddressView", false, new ModuleContext { CustomerType = "I" });
            var contact = repository.GetIndividualContactInformationViewModel("CreateIndividualContactInformationView", false, new ModuleContext { MasterCustomerId = "000000000078" });

            // Single fails unless exactly one country is offered on each form.
            Assert.AreEqual("USA", create.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CountriesDataSource.Single().Code);
            Assert.AreEqual("USA", contact.Countries.Single().Code);
        }

        [TestMethod]
        public void ASecondEmailAtALocationTheConstituentHasIsRefusedAsADuplicate()
        {
            var repository = Repository<CRM360Repository>();
            var saved = Create("I", Person("Di", "Dup" + Guid.NewGuid().ToString("N").Substring(0, 8)), "9 Ash Street", "62701");
            var messages = new System.Collections.Generic.List<string>();
            // Two separate saves, each on a freshly opened form and each with a different address
            // at the same WORK location.
            for (int i = 0; i < 2; i++)
            {
                var form = repository.GetIndividualContactInformationViewModel("CreateIndividualContactInformationView", true, new ModuleContext { MasterCustomerId = saved.MasterCustomerId });
                form.EmailCommunicationDetail.FormattedAddress = "di" + i + "@example.com";
                form.EmailCommunicationDetail.Location = "WORK";
                // A save with no issues adds an empty string, so the list records one entry per
                // save.
                messages.Add(string.Join("|", repository.SaveIndividualContactInformation("CreateIndividualContactInformationView", form).Issues.Select(x => x.Message)));
            }
            // The first WORK email is saved, and the second is refused with the duplicate-key
            // message even though its address is different.
            CollectionAssert.AreEqual(new[] { "", "Another item already exists with the same key." }, messages);
        }

        /// <summary>
        /// The address screen's save of a new address of the constituent; a question it asks is
        /// answered (the validated address taken) when answer is set, as the screen posts it back.
        /// </summary>
        private static CustomerAddressPlaceHolderInfoVM AddAddress(string masterCustomerId, string addressType, string street, string state, string postalCode, bool answer)
        {
            // This repository is created without Repository<T>, so it depends on
            // HttpContext.Current having already been set, as the Create call each caller makes
            // first does.
            var repository = new SharedRepository { State = StateConfiguration.GetStateInstance() };
            // The form is opened only to get a ViewModelGuid; the posts below build their own
            // models under that guid.
            var form = repository.CreateCustomerAddressPlaceHolder("AddAddressView", true, new AddNewCustomerAddressPlaceHolderRequestContext { MasterCustomerId = masterCustomerId, CustomerType = "I" });
            // Builds a new post each time it is called, so the second save sends the same fields
            // plus the answer. The city is posted in lower case so the validator's upper-casing
            // can be seen in the result.
            Func<CustomerAddressPlaceHolderInfoVM> posted = () =>
            {
                var post = new CustomerAddressPlaceHolderInfoVM { ViewModelGuid = form.ViewModelGuid, MasterCustomerId = masterCustomerId, CustomerType = "I" };
                var address = post.AddressDetailInfoVM.AddressDetail;
                address.AddressTypeCode = addressType;
                address.AddressLine1 = street;
                address.City = "springfield";
                address.State = state;
                address.PostalCode = postalCode;
                address.CountryCode = "USA";
                return post;
            };
            var saved = repository.UpdateAddress("AddAddressView", true, posted());
            // Answers only when asked to and only when a question came back; Single then requires
            // exactly one question.
            if (answer && saved.QuestionIssues.Any())
            {
                var post = posted();
                // UseUserAddess = false takes the validator's address instead of the one entered.
                post.Issues.Add(new AddressIssueViewModel { IssueKey = saved.QuestionIssues.Single().IssueKey, UseUserAddess = false });
                saved = repository.UpdateAddress("AddAddressView", true, post);
            }
            return saved;
        }

        /// <summary>
        /// Every address row of the constituent, read fresh from the database each time it is
        /// called.
        /// </summary>
        private static API.Generated.CustomerInfo.CustomerAddressDetail[] Addresses(string masterCustomerId)
        {
            return Collection<API.Generated.CustomerInfo.CustomerAddressDetails>("CustomerAddressDetails", "MasterCustomerId", masterCustomerId).Cast<API.Generated.CustomerInfo.CustomerAddressDetail>().ToArray();
        }

        /// <summary>
        /// The address to delete is identified by its CustomerAddressId and type code, taken from a
        /// row read back through Addresses.
        /// </summary>
        private static ConstituentAddressInfoViewModel DeleteAddress(string masterCustomerId, API.Generated.CustomerInfo.CustomerAddressDetail address)
        {
            return new SharedRepository { State = StateConfiguration.GetStateInstance() }.DeleteAddress("ConstituentAddressInfoView", false,
                new ConstituentAddressInfoViewModel { MasterCustomerId = masterCustomerId, SelectedCusAddressID = address.CustomerAddressId, SelectedAddressType = address.AddressTypeCode });
        }

        [TestMethod]
        public void AnAddedAddressIsSavedAsTheValidatorGivesItAndCanBeDeletedButNotThePrimary()
        {
            var saved = Create("I", Person("Al", "Addr" + Guid.NewGuid().ToString("N").Substring(0, 8)), "5 Elm Street", "62704");

            // No issues means the answered save went through.
            Assert.AreEqual(0, AddAddress(saved.MasterCustomerId, "WORK", "977 north oak street", "IL", "62701", true).Issues.Count);
            var work = Addresses(saved.MasterCustomerId).Single(a => a.AddressTypeCode == "WORK");
            // The posted "977 north oak street" and "springfield" are stored as "977 N OAK ST" and
            // "SPRINGFIELD".
            Assert.AreEqual("977 N OAK ST SPRINGFIELD IL 62701", string.Join(" ", work.Address.Address1, work.Address.City, work.Address.State, work.Address.PostalCode));
            Assert.AreEqual(0, DeleteAddress(saved.MasterCustomerId, work).Issues.Count);
            // With the WORK address deleted, only the primary address is left, and the assertions
            // below expect this delete to be refused.
            var primary = DeleteAddress(saved.MasterCustomerId, Addresses(saved.MasterCustomerId).Single());

            Assert.AreEqual("The primary address cannot be deleted.", primary.Issues.Single().Message);
            Assert.AreEqual("HOME", Addresses(saved.MasterCustomerId).Single().AddressTypeCode);
        }

        [TestMethod]
        public void AnAddressInAStateTheCountryDoesNotHaveIsAskedAboutWithTheValidatorsMessage()
        {
            var saved = Create("I", Person("Zed", "Addr" + Guid.NewGuid().ToString("N").Substring(0, 8)), "5 Elm Street", "62704");

            // ZZ is not a state of USA, and answer is false, so the question comes back unanswered
            // and nothing is saved.
            var asked = AddAddress(saved.MasterCustomerId, "WORK", "977 north oak street", "ZZ", "62704", false);

            // Checks that the question's message contains the validator's text, not that it equals
            // it.
            StringAssert.Contains(asked.QuestionIssues.Single().Message, "The state ZZ is not a state of USA");
            // Only the home address that Create saved is there.
            Assert.AreEqual(1, Addresses(saved.MasterCustomerId).Length);
        }

        [TestMethod]
        public void AnEditedAddressChangesTheAddressRecordAsTheValidatorGivesIt()
        {
            var saved = Create("I", Person("Ed", "Addr" + Guid.NewGuid().ToString("N").Substring(0, 8)), "5 Elm Street", "62704");
            // Single holds because Create saves exactly one address.
            var home = Addresses(saved.MasterCustomerId).Single();
            var repository = new SharedRepository { State = StateConfiguration.GetStateInstance() };
            var opened = new CustomerAddressPlaceHolderInfoVM { MasterCustomerId = saved.MasterCustomerId, CustomerType = "I" };
            // The address id selects which existing address the edit form loads.
            opened.AddressDetailInfoVM.AddressDetail.CusAddressID = home.CustomerAddressId;
            var form = repository.GetEditAddressPlaceHolderVM("EditAddressView", true, opened);
            form.AddressDetailInfoVM.AddressDetail.AddressLine1 = "7 north elm street";

            // The first save raises the validator's question. The same form object is then posted
            // again with the answer added.
            var asked = repository.UpdateAddress("EditAddressView", true, form);
            form.Issues.Add(new AddressIssueViewModel { IssueKey = asked.QuestionIssues.Single().IssueKey, UseUserAddess = false });
            Assert.AreEqual(0, repository.UpdateAddress("EditAddressView", true, form).Issues.Count);

            // The edit replaced the existing record's line with its standardized form instead of
            // adding a second address.
            Assert.AreEqual("7 N ELM ST", Addresses(saved.MasterCustomerId).Single().Address.Address1);
        }

        /// <summary>
        /// Posts a complete contact-tracking form for seeded customer 000000000078. The contact
        /// type, topic, subject, branch and staff codes have to exist in the seeded data, and the
        /// contact date is the current time.
        /// </summary>
        private static ConstituentCreateOrEditContactTrackingViewModel ContactTracking(string details, DateTime? dueDate)
        {
            return Repository<CRM360Repository>().UpdateContactTrackingVMAndAPIObj("UpdateConstituentContactTrackingView", true, new ConstituentCreateOrEditContactTrackingViewModel
            {
                MasterCustomerId = "000000000078", ContactType = "PHONE", Topic = "GENERAL", Subject = "INFO", DRATATIXStaffBranchCode = "MAIN",
                StaffAssigned = "ADMIN", ContactDate = DateTime.Now, DueDate = dueDate, Completed = false, Details = details
            });
        }

        [TestMethod]
        public void AContactTrackingEntryIsSavedForTheConstituent()
        {
            // A GUID in the details makes the saved row identifiable among entries from earlier
            // runs.
            var details = "Asked about dues " + Guid.NewGuid();

            Assert.AreEqual(0, ContactTracking(details, null).Issues.Count);

            // The collection is loaded by name, and its items are read as the generated activity
            // type.
            var activities = Collection<API.Base.CustomerInfo.ContactTrackingActivities>("ContactTrackingActivities", "MasterCustomerId", "000000000078");
            Assert.IsTrue(activities.Cast<API.Generated.CustomerInfo.ContactTrackingActivity>().Any(a => a.ActivityText == details && a.StaffUserId == "ADMIN"));
        }

        [TestMethod]
        public void TheContactTrackingListShowsTodaysEntry()
        {
            var details = "Called back " + Guid.NewGuid();
            // The save's result is not checked here; the test looks only for its row in the list.
            ContactTracking(details, null);

            var list = Repository<CRM360Repository>().GetConstituentContactTrackingListModel("ConstituentContactTrackingListView",
                new ConstituentContactTrackingList { MasterCustomerId = "000000000078", ViewModelGuid = Guid.NewGuid().ToString() }, null);

            // Any entry with these details is enough, since the list also holds entries from other
            // tests.
            Assert.IsTrue(list.Items.Any(i => i.ActivityText == details));
        }

        [TestMethod]
        public void AFollowUpBeforeTheContactIsShownAsAnError()
        {
            // A due date of yesterday is earlier than the contact date of now, so the save reports
            // exactly one error issue.
            var issue = ContactTracking("Follow-up", DateTime.Today.AddDays(-1)).ErrorIssues.Single();

            StringAssert.Contains(issue.IssueKey, "FOLLOWUP_DATE_SHOULD_BE_GREATER_ISSUE");
        }

        [TestMethod]
        public void OrderEntryAddsTheProductFoundByItsCode()
        {
            var repository = Repository<OrderRepository>();
            // Opening the order gives it a ViewModelGuid, which is how later calls reach the same
            // order in the session.
            var order = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { BillToMCID = "000000000078" });
            var context = new OrderEntryModel { ViewModelGuid = order.ViewModelGuid, ProductCode = "TSHIRT" };
            // AddProduct works from the context, and its result is stored on that same context.
            // The following GetOrderEntryModel call, given the context, is where the line appears
            // in the order.
            context.AddProductResult = repository.AddProduct(context);

            order = repository.GetOrderEntryModel("OrderEntryView", context);

            Assert.AreEqual("TSHIRT", order.LineItems.Single().ProductCode);
            // The total equals the product's seeded price of 25 for a single line.
            Assert.AreEqual(25m, order.Total);
            // The label name comes from the bill-to customer given when the order was opened.
            Assert.AreEqual("Robert J Smith", order.BillToCustomerLabelName);
        }

        [TestMethod]
        public void AProductCodeNoProductHasIsFlagged()
        {
            var repository = Repository<OrderRepository>();
            // No order is opened first, so this context carries the bill-to id itself and no
            // ViewModelGuid.
            var context = new OrderEntryModel { BillToMCID = "000000000078", ProductCode = "NOSUCH" };
            context.AddProductResult = repository.AddProduct(context);

            var order = repository.GetOrderEntryModel("OrderEntryView", context);

            // The unknown code sets the no-products flag and adds no line.
            Assert.IsTrue(order.IsNoProductsFound);
            Assert.AreEqual(0, order.LineItems.Count);
        }

        /// <summary>A new order for Robert Smith with the products added as the order entry screen adds them.</summary>
        private static OrderEntryModel NewOrder(OrderRepository repository, params string[] productCodes)
        {
            // Opens an order for seeded customer 000000000078 and adds each code in turn with the
            // same add-then-reload sequence used in the single-product test.
            var order = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { BillToMCID = "000000000078" });
            foreach (var productCode in productCodes)
            {
                var context = new OrderEntryModel { ViewModelGuid = order.ViewModelGuid, ProductCode = productCode };
                context.AddProductResult = repository.AddProduct(context);
                // Each reload returns the order with the line added, and the next context reuses
                // its guid.
                order = repository.GetOrderEntryModel("OrderEntryView", context);
            }
            return order;
        }

        [TestMethod]
        public void AnOrderLineIsRemoved()
        {
            var repository = Repository<OrderRepository>();
            var order = NewOrder(repository, "TSHIRT", "CONF");

            repository.DeleteOrderLine(new OrderEntryModel { ViewModelGuid = order.ViewModelGuid, SelectedOrderLineNum = 2 });
            order = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid });

            Assert.AreEqual("TSHIRT", order.LineItems.Single().ProductCode);
            // The total drops back to the TSHIRT's 25.
            Assert.AreEqual(25m, order.Total);
        }

        [TestMethod]
        public void ASavedOrderOpensReadOnlyWithItsLinesAndBalance()
        {
            var repository = Repository<OrderRepository>();
            var order = NewOrder(repository, "TSHIRT", "CONF");
            // SaveOrder returns true when the order saves without open questions.
            Assert.IsTrue(repository.SaveOrder(order));

            var summary = repository.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = order.OrderNumber });

            CollectionAssert.AreEqual(new[] { "TSHIRT", "CONF" }, summary.OrderSummaryLineItems.Select(l => l.ProductCode).ToArray());
            // Line totals of 25 and 150 give the balance of 175 below, since nothing has been
            // paid.
            CollectionAssert.AreEqual(new[] { 25m, 150m }, summary.OrderSummaryLineItems.Select(l => l.ActualTotalAmount).ToArray());
            Assert.AreEqual(175m, summary.OrderBalanceAmount);
        }

        [TestMethod]
        public void TheAnswerPostedToAQuestionIsTakenBySave()
        {
            var repository = Repository<OrderRepository>();
            // Two FAMILY memberships in one order raise a duplicate question, so the first save
            // returns false.
            var order = NewOrder(repository, "FAMILY", "FAMILY");
            Assert.IsFalse(repository.SaveOrder(order));
            // Reopening the order under its guid returns the questions raised by the failed save.
            var asked = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid });
            Assert.IsTrue(asked.QuestionIssues.Any(q => q.IssueKey.Contains("ORD_MBR_DUPLICATE_EXISTS_IN_ORDER_ISSUE")));

            // Each question is answered Yes with a plain question issue keyed by IssueKey, posted
            // with the order's guid.
            var answered = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid,
                Issues = asked.QuestionIssues.Select(q => (BaseIssueViewModel)new QuestionIssueViewModel { IssueKey = q.IssueKey, SelectedResponse = "Yes" }).ToList() });

            // The answered model is saved, and both FAMILY lines are kept.
            Assert.IsTrue(repository.SaveOrder(answered));
            var summary = repository.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = order.OrderNumber });
            CollectionAssert.AreEqual(new[] { "FAMILY", "FAMILY" }, summary.OrderSummaryLineItems.Select(l => l.ProductCode).ToArray());
        }

        /// <summary>A saved membership order for Robert Smith, a question about his other membership answered yes.</summary>
        private static string SavedMembershipOrder(OrderRepository repository)
        {
            // A single FAMILY line can still raise a question, for example when the customer
            // already holds that membership from an earlier run.
            var order = NewOrder(repository, "FAMILY");
            // When the first save fails, the answered post is built from the QuestionIssues of the
            // order model passed in.
            if (!repository.SaveOrder(order))
                Assert.IsTrue(repository.SaveOrder(repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid,
                    Issues = order.QuestionIssues.Select(q => (BaseIssueViewModel)new QuestionIssueViewModel { IssueKey = q.IssueKey, SelectedResponse = "Yes" }).ToList() })));
            // The order number comes from the model NewOrder returned.
            return order.OrderNumber;
        }

        [TestMethod]
        public void AMembershipOrderIsRenewedIntoANewOrderForTheNextCycle()
        {
            var repository = Repository<OrderRepository>();
            string number = SavedMembershipOrder(repository);
            // The cast requires the bought line to be a membership line, which carries the cycle
            // dates compared below.
            var bought = (MBROrderSummaryLineItem)repository.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = number }).OrderSummaryLineItems.Single();

            // Renews from the saved order's number into a new order.
            var renewed = repository.RenewOrder("OrderSummaryView", new OrderSummaryModel { OrderNumber = number });

            Assert.AreEqual(0, renewed.Issues.Count, string.Join("|", renewed.Issues.Select(i => i.Message)));
            // The renewal is a separate order, not an update to the original.
            Assert.AreNotEqual(number, renewed.OrderNumber);
            var summary = repository.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = renewed.OrderNumber });
            Assert.AreEqual("FAMILY", summary.OrderSummaryLineItems.Single().ProductCode);
            // The family membership's end mask END12: the next cycle runs from the day after the bought one ends to 31 December.
            var line = (MBROrderSummaryLineItem)summary.OrderSummaryLineItems.Single();
            Assert.AreEqual(bought.MemberShipEndtDate.AddDays(1), line.MemberShipStartDate);
            Assert.AreEqual(new DateTime(line.MemberShipStartDate.Year, 12, 31), line.MemberShipEndtDate);
        }

        [TestMethod]
        public void AMembershipLineIsTransferredToANewLineAsTheTransferScreenOffers()
        {
            var repository = Repository<OrderRepository>();
            string number = SavedMembershipOrder(repository);
            var transfer = repository.OrderTransfer("OrderTransferView", true, new OrderTransferModel { OrderNumber = number, OrderLineNumber = 1 }, false);
            // The transfer form names itself as its caller before it is posted again.
            transfer.CallerViewModelGuid = transfer.ViewModelGuid;

            // The transfer, review and save steps run in that order, and each step takes the model
            // the previous one returned.
            var saved = repository.SaveOrderTransfer("OrderTransferView", true, repository.OrderTransferReview("OrderTransferView", true, repository.OrderTransfer("OrderTransferView", true, transfer, true)));

            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            var summary = repository.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = number });
            // After the transfer, the original line has status X and the new line has status A, in
            // line order.
            CollectionAssert.AreEqual(new[] { "X", "A" }, summary.OrderSummaryLineItems.Select(l => l.FulfillStatusCode).ToArray());
        }

        [TestMethod]
        public void APartlyPaidLineOffersItsLineTotalForCancellation()
        {
            var cancellation = Repository<OrderRepository>().GetCancellationOrderVM("CancellationOrderView", true, new CancellationOrderVM { OrderNumber = "9000000312", ViewModelGuid = Guid.NewGuid().ToString() });

            var line = cancellation.CancellationLineDetailList.Single(l => l.OrderLineNumber == 1);
            // The line total appears as a string containing 25.00.
            StringAssert.Contains(line.LineTotalStr, "25.00");
        }

        [TestMethod]
        public void AnOrderNumberNoOrderHasOpensAnEmptySummary()
        {
            // An unknown order number gives a summary with no lines instead of failing.
            var summary = Repository<OrderRepository>().GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = "1234" });

            Assert.AreEqual(0, summary.OrderSummaryLineItems.Count);
        }

        [TestMethod]
        public void ATenDollarRefundOfACheckPaymentIsSavedOnTheOrder()
        {
            var repository = Repository<OrderRepository>();
            // Seeded order 9000000311 is refunded; the assertion at the end expects a refunded
            // total of 10.
            var refund = repository.GetRefundOrderVM("RefundOrderView", true, new RefundOrderVM { OrderNumber = "9000000311" });
            // Selecting the first line and setting RefreshReceipts makes RefreshReceipts load that
            // line's receipts.
            refund.RefundOrderLineDetailList[0].IsSelected = true;
            refund.RefreshReceipts = true;
            refund = repository.RefreshReceipts("RefundOrderView", true, refund);
            // The first receipt is the one edited, and the next save loads its check detail.
            refund.EditReceiptNum = refund.ReceiptOrderLineDetailList[0].ReceiptNum;
            var check = repository.SaveRefundOrderDetailsAndLoadReceiptDetails("RefundOrderView", true, refund);
            // The check's row posted back as the screen posts it, with the amount changed.
            var posted = new RefundCheckReceiptOrderLineDetail { ViewModelGuid = check.ViewModelGuid };
            // The check row's values are copied into the new post, which then changes only the
            // refund amount.
            Milerel.Web.Models.Core.Utility.CopyValues((RefundCheckReceiptOrderLineDetail)check, posted);
            posted.RefundAmount = 10m;
            // The edit row's view name adds a suffix to the refund view; this call records the new
            // amount for ProcessRefund.
            repository.GetRefundReceiptOrderLineDetail("RefundOrderView.RefundOrderCheckEditRow", true, posted);

            // Processes the refund model loaded earlier, which takes in the edited amount recorded
            // under the same session.
            refund = repository.ProcessRefund("RefundOrderView", true, refund);

            Assert.IsTrue(refund.IsRefundSucessfully == true, string.Join("|", refund.Issues.Select(i => i.Message)));
            Assert.AreEqual(10m, repository.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = "9000000311" }).OrderTotalRefundAmount);
        }

        [TestMethod]
        public void AnAdjustmentBatchIsCreatedAndSummed()
        {
            var repository = Repository<AccountingBatchRepository>();
            // A new batch model opened for editing; setting its type code is the only change made.
            var batch = repository.GetAccountingBatchModel("BatchEditView", true, new AccountingBatchModel());
            batch.BatchTypeCode = "ADJUSTMENT";

            var saved = repository.SaveAccountingBatchModel("BatchEditView", true, batch);

            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            // The summary is read by the batch number set on the model that was posted.
            var summary = repository.GetSummaryViewModel("BatchSummaryView", false, new BatchSummaryInfoModel { Batch = batch.Batch });
            Assert.AreEqual("Adjustment", summary.BatchtTypeDesc);
            Assert.AreEqual("AVAILABLE", summary.BatchStatusCode);
            // A newly saved batch has no detail lines.
            Assert.AreEqual(0, summary.BatchDetailInfo.Count);
        }

        [TestMethod]
        public void ANewCashLineIsSavedWithItsBatch()
        {
            // The unit's cash account for cash receipts, which a batch line must debit.
            Milerel.Global.Execute(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), new Milerel.DataAccess.SimpleRequest("CashAccount",
                "INSERT INTO FGL_CASH_ACCOUNT (COMPANY_NUMBER, ORG_ID, ORG_UNIT_ID, RECEIPT_TYPE_CODE, DEBIT_ACCOUNT, CURRENCY_CODE, DEFAULT_FLAG, ADDOPER) VALUES (@company, @org, @org, @type, @account, @currency, @flag, @user) ON CONFLICT DO NOTHING"),
                "company", "01", "org", "MILEREL", "type", "CASH", "account", "1000", "currency", "USD", "flag", "Y", "user", "ADMIN");
            // The repository is created after the cash account exists. ON CONFLICT DO NOTHING lets
            // the insert run again on later runs without failing.
            var repository = Repository<AccountingBatchRepository>();
            var guid = Guid.NewGuid().ToString();
            // Opens a new detail line of batch B0001 under a new guid; the returned
            // EditingDetailIndex identifies the line in the save below.
            var line = repository.GetAccountingBatchDetailModel("BatchDetailEditView", true, new AccountingBatchDetailModel { ViewModelGuid = guid, Batch = "B0001", ReceiptTypeCode = "CASH", CurrencyCode = "USD" });

            // The save posts the same guid and index with the line's amounts: two items totaling
            // 50 at an exchange rate of 1.
            var saved = repository.SaveAccountingBatchDetailModel("BatchDetailEditView", true, new AccountingBatchDetailModel { ViewModelGuid = guid, Batch = "B0001", EditingDetailIndex = line.EditingDetailIndex,
                ReceiptTypeCode = "CASH", CurrencyCode = "USD", DebitAccount = "1000", ControlCount = 2, ActualControlAmount = 50m, Xrate = 1m });
            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            // Reloading and saving the batch under the same guid stores the line that was saved
            // into the batch.
            var batch = repository.GetAccountingBatchModel("BatchEditView", true, new AccountingBatchModel { ViewModelGuid = guid, Batch = "B0001" });
            Assert.AreEqual(0, repository.SaveAccountingBatchModel("BatchEditView", true, batch).Issues.Count);

            var summary = repository.GetSummaryViewModel("BatchSummaryView", false, new BatchSummaryInfoModel { Batch = "B0001" });
            // The summary lists the CASH line with the control count of 2 that was posted.
            Assert.AreEqual(2, summary.BatchDetailInfo.Single(d => d.ReceiptType == "CASH").ControlCount);
        }

        [TestMethod]
        public void ASavedOrdersLineIsOfferedForCancellation()
        {
            var repository = Repository<OrderRepository>();
            // Opens, adds and reloads the order the same way NewOrder does, but with a single
            // TSHIRT line.
            var order = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { BillToMCID = "000000000078" });
            var context = new OrderEntryModel { ViewModelGuid = order.ViewModelGuid, ProductCode = "TSHIRT" };
            context.AddProductResult = repository.AddProduct(context);
            order = repository.GetOrderEntryModel("OrderEntryView", context);
            Assert.IsTrue(repository.SaveOrder(order), string.Join("|", order.Issues.Select(i => i.Message)));

            var cancellation = repository.GetCancellationOrderVM("CancellationOrderView", true, new CancellationOrderVM { OrderNumber = order.OrderNumber, ViewModelGuid = Guid.NewGuid().ToString() });

            // The cancellation screen offers the single saved line under its product name.
            Assert.AreEqual("Milerel T-shirt", cancellation.CancellationLineDetailList.Single().ProdName);
        }

        [TestMethod]
        public void ANewCompanyGetsAnOrderSaved()
        {
            // The company is created without a prefix, and the order is billed to its new master
            // id.
            var company = Create("C", f => ((CompanyNameAndAddressViewModel)f).CompanyName = "Works " + Guid.NewGuid().ToString("N").Substring(0, 8), "3 Pine Road", "62702");
            var repository = Repository<OrderRepository>();
            var order = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { BillToMCID = company.MasterCustomerId });
            var context = new OrderEntryModel { ViewModelGuid = order.ViewModelGuid, ProductCode = "TSHIRT" };
            context.AddProductResult = repository.AddProduct(context);
            order = repository.GetOrderEntryModel("OrderEntryView", context);

            // The order saves for a newly created company, not only for the seeded constituent.
            Assert.IsTrue(repository.SaveOrder(order), string.Join("|", order.Issues.Select(i => i.Message)));
        }

        [TestMethod]
        public void AChangeToTheSeededConferenceIsSavedAndKeepsItValid()
        {
            // Changes the confirmation text of seeded product 2 under a new guid, with the
            // product-class text flag turned off.
            var saved = Repository<MeetingRepository>().SaveOrderDescriptionModel("OrderDescriptionEditView", true, new Milerel.Web.Models.Generated.Meeting.OrderDescriptionModel
            {
                ViewModelGuid = Guid.NewGuid().ToString(), ProductId = 2, OrderConfirmationText = "Welcome to the conference", UseProductClassConfTextFlag = false
            });

            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            // Products belong to the ProductInfo namespace, so the collection is built here and
            // not through Collection<T>.
            var products = (API.Generated.ProductInfo.Products)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.ProductInfo, "Products");
            products.Filter.Add("ProductId", "2");
            products.Fill();
            // The product is still valid after the change.
            Assert.IsTrue(products.Cast<API.Generated.ProductInfo.Product>().Single().ValidFlag);
        }

        [TestMethod]
        public void ACommitteeKeepsItsNameWhenItsPrimaryContactChanges()
        {
            // BOARD is a seeded committee; the label name asserted below has to stay unchanged.
            var repository = Repository<CommitteeRepository>();
            // A contact of sub id 1 first, then one of sub id 0: the posted 0 is kept.
            foreach (var contact in new[] { new { Id = "COTTONWOOD", Sub = 1 }, new { Id = "000000000079", Sub = 0 } })
            {
                // A new guid for each contact, so each change starts from a freshly loaded form.
                var form = new CommitteePrimaryContactViewModel { ViewModelGuid = Guid.NewGuid().ToString(), MasterCustomerId = "BOARD" };
                // Loads the committee's primary-contact form into the session under the guid
                // before the update posts against it.
                repository.GetCommitteePrimaryContactViewModel("CommittePrimaryContactEditView", true, form);

                // The update posts only the committee, the contact's master id and the contact's
                // sub id.
                var saved = repository.UpdatePrimaryContact("CommittePrimaryContactEditView", true, new CommitteePrimaryContactViewModel
                {
                    ViewModelGuid = form.ViewModelGuid, MasterCustomerId = "BOARD", PrimaryContactMasterCustomerId = contact.Id, PrimaryContactSubCustomerId = contact.Sub
                });
                Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            }

            var committee = Collection<API.Generated.CustomerInfo.CommitteeCustomers>("CommitteeCustomers", "MasterCustomerId", "BOARD").Cast<API.Generated.CustomerInfo.Customer>().Single();
            Assert.AreEqual("Board of Directors", committee.LabelName);
            // The assertion checks that the second contact's sub id 0 was stored.
            Assert.AreEqual("000000000079-0", committee.PrimaryContactMasterCustomerId + "-" + committee.PrimaryContactSubCustomerId);
        }

        [TestMethod]
        public void TheOverviewsRefreshTakesInANewOrderLinesBalance()
        {
            var repository = Repository<CRM360Repository>();
            // Seeded customer 000000000078 with sub id 0, the same bill-to customer NewOrder uses.
            var smith = new ModuleContext { MasterCustomerId = "000000000078", SubCustomerId = 0 };
            // The baseline balance is read after a refresh, the same way the final balance is
            // read, so both numbers come from refreshed data.
            repository.RefreshSummaryAndGetSummaryViewModel("SummaryView", false, smith);
            decimal before = repository.GetSummaryOverviewViewModel("SummaryOverviewView", false, smith).TotalBalance;
            var orders = Repository<OrderRepository>();
            // A single TSHIRT line adds its price of 25 to the customer's balance.
            Assert.IsTrue(orders.SaveOrder(NewOrder(orders, "TSHIRT")));

            repository.RefreshSummaryAndGetSummaryViewModel("SummaryView", false, smith);

            // The balance rose by exactly the new line's 25, so this test cannot run at the same
            // time as another test that saves orders for the same customer.
            Assert.AreEqual(before + 25m, repository.GetSummaryOverviewViewModel("SummaryOverviewView", false, smith).TotalBalance);
        }

        [TestMethod]
        public void OrderHistorysTotalDueIsTheSumOfItsLinesBalances()
        {
            var orders = Repository<OrderRepository>();
            // Two TSHIRT lines, so today's history contains at least two lines.
            Assert.IsTrue(orders.SaveOrder(NewOrder(orders, "TSHIRT", "TSHIRT")));

            // History is limited to today's orders for customer 000000000078.
            var history = Repository<CRM360Repository>().GetOrdersAndDonationsViewModel("OrdersAndDonationsView", false, new OrdersAndDonationsViewModel
            {
                ViewModelGuid = Guid.NewGuid().ToString(), MasterCustomerId = "000000000078", OrderDateFrom = DateTime.Today, OrderDateTo = DateTime.Today
            }, null);

            // At least two, because other tests may save orders for the same customer on the same
            // day.
            Assert.IsTrue(history.Orders.Count >= 2);
            // The balance due equals the sum of the listed lines' balances, whatever the number of
            // lines.
            Assert.AreEqual(history.Orders.Sum(o => o.LineBalance), history.CurrentBalanceDue);
        }

        [TestMethod]
        public void AMobileControlIsAddedToTheConferenceAndSaved()
        {
            var repository = Repository<MeetingRepository>();
            // Adds a mobile control row for seeded product 2, then fills in its begin date and
            // short text before saving.
            var added = repository.AddProductMobileControlModel("ProductMobileControlEditView", true,
                new Milerel.Web.Models.Generated.Meeting.ProductMobileControlModel { ViewModelGuid = Guid.NewGuid().ToString(), ProductId = 2 });
            added.MobileBeginDate = DateTime.Today;
            added.MobileShortText = "Annual conference";

            var saved = repository.SaveProductMobileControlModel("ProductMobileControlEditView", true, added);

            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            // Reading under a new guid through the read-only view loads the saved value instead of
            // the form held in the session.
            Assert.AreEqual("Annual conference", repository.GetProductMobileControlModel("ProductMobileControlReadOnlyView", false,
                new Milerel.Web.Models.Generated.Meeting.ProductMobileControlModel { ViewModelGuid = Guid.NewGuid().ToString(), ProductId = 2 }).MobileShortText);
        }

        /// <summary>A new order for Robert Smith saved as the order entry screen saves it, the questions it asks answered Yes.</summary>
        private static OrderEntryModel SavedOrder(OrderRepository repository, params string[] productCodes)
        {
            // Like SavedMembershipOrder, but after a failed save it reopens the order under its
            // guid to get the questions it raised.
            var order = NewOrder(repository, productCodes);
            if (!repository.SaveOrder(order))
            {
                var asked = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid });
                var answered = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid,
                    Issues = asked.QuestionIssues.Select(q => (BaseIssueViewModel)new QuestionIssueViewModel { IssueKey = q.IssueKey, SelectedResponse = "Yes" }).ToList() });
                // The answered save has to succeed, and its issue messages appear if it does not.
                Assert.IsTrue(repository.SaveOrder(answered), string.Join("|", answered.Issues.Select(i => i.Message)));
            }
            // Returns the model NewOrder built; callers use its OrderNumber.
            return order;
        }

        [TestMethod]
        public void AThreePaymentMonthlyScheduleIsSavedForTheConferenceLineAndReadsBack()
        {
            var repository = Repository<OrderRepository>();
            var order = SavedOrder(repository, "CONF");
            var guid = Guid.NewGuid().ToString();
            Func<string, OrderLinePayementScheduleVM, OrderLinePayementScheduleVM> post = (g, vm) => { vm.ViewModelGuid = g; vm.OrderNumber = order.OrderNumber; vm.OrderLineNumber = 1;
                return repository.GetOrderLinePayementSchedule("OrderLinePayementScheduleView", true, vm); };
            // The first post, with default values, lists the payment frequencies, and MONTHLY has
            // to be one of them.
            Assert.IsTrue(post(guid, new OrderLinePayementScheduleVM()).PayFreqList.Any(f => f.Code == "MONTHLY"));
            // Choosing the frequency with UpdatePayFrequency set has to happen before the number
            // of payments is applied.
            post(guid, new OrderLinePayementScheduleVM { PayFreq = "MONTHLY", UpdatePayFrequency = true });
            // Applying three payments builds the schedule that is then saved.
            var schedule = post(guid, new OrderLinePayementScheduleVM { PayFreq = "MONTHLY", LineNoOfPayements = 3, ApplyPaymentSchedule = true });
            // The same schedule model is passed as both arguments.
            Assert.IsTrue(repository.SaveOrderLinePayementSchedule(schedule, schedule), string.Join("|", schedule.Issues.Select(i => i.Message)));

            // A new guid reads the saved schedule back instead of the form still held in the
            // session.
            var saved = post(Guid.NewGuid().ToString(), new OrderLinePayementScheduleVM());
            // CONF's 150 divided into 3 payments gives 50 each.
            CollectionAssert.AreEqual(new[] { 50m, 50m, 50m }, saved.PaymentScheduleDetailList.Select(d => d.AmountDue).ToArray());
            Assert.AreEqual("MONTHLY", saved.PayFreqUserEntered);
        }

        [TestMethod]
        public void AnOrderedSubscriptionListsItsIssues()
        {
            var repository = Repository<OrderRepository>();
            // The subscription issues are read from the order under its guid before the order is
            // saved.
            var order = NewOrder(repository, "NEWS");

            var issues = repository.GetSubscriptionIssues("SubscriptionIssuesView", false, new SubscriptionIssuesList { ViewModelGuid = order.ViewModelGuid, LineNumber = 1 });
            Assert.IsTrue(repository.SaveOrder(order), string.Join("|", order.Issues.Select(i => i.Message)));

            // The NEWS subscription lists issues N1 to N3 in order.
            CollectionAssert.AreEqual(new[] { "N1", "N2", "N3" }, issues.StartAndEndIssueList.Select(i => i.Issue).ToArray());
            Assert.IsTrue(issues.IsIssueBased);
        }

        [TestMethod]
        public void TwoBadgesAreAddedToAConferenceLineListedEditedAndOneRemoved()
        {
            var repository = Repository<OrderRepository>();
            var order = SavedOrder(repository, "CONF");
            // The guid of the badge list. Every badge form names it as its caller, so the list and
            // its forms share one session entry.
            var list = Guid.NewGuid().ToString();
            Func<BadgeMaintenance> load = () => repository.LoadBadgeMaintenance("BadgeMaintenanceView", true, new BadgeMaintenance { ViewModelGuid = list, OrderNumber = order.OrderNumber, OrderLineNumber = 1 });
            // Reloads the list, opens the add or edit form for badge sequence seq, with seq 0 for
            // a new badge, and saves it with the given name and the badge type the form was opened
            // with.
            Func<string, long, bool, BadgeInfo> save = (name, seq, update) =>
            {
                load();
                var form = repository.AddUpdateBadgeToOrder("AddBadgeToOrderView", true, new BadgeInfo { ViewModelGuid = Guid.NewGuid().ToString(), CallerViewModelGuid = list, OrderNumber = order.OrderNumber, OrderLineNumber = 1, BadgeSeq = seq }, update);
                return repository.SaveBadge("AddBadgeToOrderView", true, new BadgeInfo { ViewModelGuid = form.ViewModelGuid, CallerViewModelGuid = list, FullName = name, BadgeType = form.BadgeType });
            };
            // Counts the badges the line already has, so that Skip picks out only those added
            // here.
            var badges = load().BadgeSearchResults.Count;
            foreach (var name in new[] { "Ann Lee", "Bob Ray" })
                Assert.AreEqual(0, save(name, 0, false).Issues.Count);
            // Skip relies on new badges being listed after the line's existing ones.
            var added = load().BadgeSearchResults.Skip(badges).ToList();
            CollectionAssert.AreEqual(new[] { "Ann Lee", "Bob Ray" }, added.Select(b => b.FullName).ToArray());
            // The edit form posted a second time, its first post held in the session.
            var edit = new BadgeInfo { ViewModelGuid = Guid.NewGuid().ToString(), CallerViewModelGuid = list, OrderNumber = order.OrderNumber, OrderLineNumber = 1, BadgeSeq = added[0].BadgeSeq };
            repository.AddUpdateBadgeToOrder("AddBadgeToOrderView", true, edit, true);
            // A second post of the same edit form returns the badge's stored name.
            Assert.AreEqual("Ann Lee", repository.AddUpdateBadgeToOrder("AddBadgeToOrderView", true, edit, true).FullName);

            // Saving under the first badge's sequence number with update set renames that badge.
            Assert.AreEqual(0, save("Ann Lee-Smith", added[0].BadgeSeq, true).Issues.Count);
            // The list is reloaded before the delete, which works on the list held under its guid.
            load();
            // Deletes the second added badge, identified by the list guid, the line number and the
            // badge sequence number.
            Assert.IsTrue(repository.DeleteBadge(new BadgeInfo { ViewModelGuid = list, OrderLineNumber = 1, BadgeSeq = added[1].BadgeSeq }));
            CollectionAssert.AreEqual(new[] { "Ann Lee-Smith" }, load().BadgeSearchResults.Skip(badges).Select(b => b.FullName).ToArray());
        }

        [TestMethod]
        public void AReportParametersChooserListsTheRowsOfItsSqlForTheStateGivenInTheForm()
        {
            // AreEquivalent ignores order. The two spellings are separate rows because DISTINCT
            // compares city text exactly.
            CollectionAssert.AreEquivalent(new[] { "SPRINGFIELD", "Springfield" }, CityChooserRows("SELECT DISTINCT CITY, STATE FROM CUS_PRIMARY_CONTACT_ADDRESS_VW WHERE STATE = #STATE# ORDER BY CITY", "IL"));
        }

        [TestMethod]
        public void AReportParametersChooserTakesTheFormValueOfATokenThatEndsItsSql()
        {
            // The token ends the SQL and is still replaced by the form's state; CA has no primary
            // addresses.
            Assert.AreEqual(0, CityChooserRows("SELECT DISTINCT CITY, STATE FROM CUS_PRIMARY_CONTACT_ADDRESS_VW WHERE STATE = #STATE#", "CA").Length);
        }

        /// <summary>
        /// The cities the chooser offers for a second parameter of the constituent list, CITY, whose values
        /// depend on the state chosen in the form: listSql is its list SQL.
        /// </summary>
        private static object[] CityChooserRows(string listSql, string state)
        {
            // Adds CITY as a second parameter of report CUS_LIST, with the given list SQL, for the
            // length of one call.
            var context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");
            Milerel.Global.Execute(context, new Milerel.DataAccess.SimpleRequest("CityParameter",
                "INSERT INTO TRS_APPL_PARAMETER (APPLICATION, PARAMETER_NAME, PARAM_CAPTION, DISPLAY_ORDER, REQUIRED_FLAG, LIST_SQL, ADVANCED_PARAM_FLAG, MULTI_SELECT_FLAG, READ_ONLY_FLAG, DATATYPE_CODE, WEBCLIENT_CONTROLTYPE_CODE, ADDOPER, ADDDATE, CONCURRENCY_ID) " +
                "VALUES ('CUS_LIST', 'CITY', 'City', 2, 'N', @sql, 'N', 'N', 'N', 'S', 'COMBOBOX', 'TEST', localtimestamp, 0)"), "sql", listSql);
            // The finally block deletes the parameter even when an assertion fails, so the next
            // call can insert it again.
            try
            {
                var repository = Repository<Base.ReportingRepository>();
                var guid = Guid.NewGuid().ToString();
                // Opening the report detail loads CUS_LIST into the session under the guid that
                // the chooser post reuses.
                repository.GetReportDetail("ReportDetail", true, new Models.Generated.Reporting.ReportDetailVM { ViewModelGuid = guid, ReportName = "CUS_LIST" });
                var form = new Models.Generated.Reporting.ReportDetailVM { ViewModelGuid = guid };
                // The SQL chooser is asked to load its results.
                form.GenericLookUpViewModel.ChooserName = "SQLChooser";
                form.GenericLookUpViewModel.LoadResults = true;
                // The form names CITY as the parameter being chosen and gives STATE the value that
                // replaces the #STATE# token in the SQL.
                form.FormCollection = new System.Collections.Generic.Dictionary<string, string> { { "ParamName", "CITY" }, { "CITY", "" }, { "STATE", state } };

                var chooser = repository.SaveAndLoadChooser("ReportDetail", true, form);

                Assert.AreEqual(0, chooser.Issues.Count, string.Join("|", chooser.Issues.Select(i => i.Message)));
                // Returns the CITY column of every row the chooser loaded.
                return chooser.GenericLookUpViewModel.DataSource.Rows.Cast<System.Data.DataRow>().Select(r => r["CITY"]).ToArray();
            }
            finally
            {
                // Removes the parameter inserted above by application and parameter name.
                Milerel.Global.Execute(context, new Milerel.DataAccess.SimpleRequest("CityParameter", "DELETE FROM TRS_APPL_PARAMETER WHERE APPLICATION = 'CUS_LIST' AND PARAMETER_NAME = 'CITY'"));
            }
        }
    }
}
