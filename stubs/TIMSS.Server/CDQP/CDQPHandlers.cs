// Stand-in for the TIMSS application server's CDQP services, run by the server's processor:
//   address validation  puts the address in standard form (upper case, single spaces, standard
//                       street and direction abbreviations), checks the postal code's format for
//                       the country (USA, CAN) and the state against APP_STATE;
//   geocoding           validates the same way, then looks the postal code up in APP_GEO_INFO;
//   duplicate matching  scores the customers in CUSTOMER / CUS_ADDRESS that share the last name,
//                       e-mail or postal code with the customer asked about.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using Npgsql;
using TIMSS.Messaging;
using TIMSS.Server.CDQP.Messages;
using TIMSS.Server.CDQP.Messages.DuplicateMatching;
using TIMSS.Server.CDQP.Messages.GeoCoding;
using TIMSS.Server.CDQP.Messages.UniversalAddress;

namespace TIMSS.Server
{
    public partial class ServerMessageProcessor
    {
        private static readonly Dictionary<string, string> StreetWords = new Dictionary<string, string>
        {
            { "STREET", "ST" }, { "AVENUE", "AVE" }, { "ROAD", "RD" }, { "DRIVE", "DR" }, { "BOULEVARD", "BLVD" },
            { "LANE", "LN" }, { "COURT", "CT" }, { "PLACE", "PL" }, { "TERRACE", "TER" }, { "HIGHWAY", "HWY" },
            { "PARKWAY", "PKWY" }, { "CIRCLE", "CIR" }, { "SQUARE", "SQ" }, { "SUITE", "STE" }, { "APARTMENT", "APT" },
            { "NORTH", "N" }, { "SOUTH", "S" }, { "EAST", "E" }, { "WEST", "W" },
            { "NORTHEAST", "NE" }, { "NORTHWEST", "NW" }, { "SOUTHEAST", "SE" }, { "SOUTHWEST", "SW" }
        };

        /// <summary>Postal code format by country: group 1 is the base code, group 2 the add-on.</summary>
        private static readonly Dictionary<string, Regex> PostalCodes = new Dictionary<string, Regex>
        {
            { "USA", new Regex(@"^(\d{5})(?:-?(\d{4}))?$") },
            { "CAN", new Regex(@"^([A-Z]\d[A-Z]) ?(\d[A-Z]\d)$") }
        };

        partial void AddHandlers()
        {
            Handle<ValidateAddressRequest>(ValidateAddress);
            Handle<UserDefinedAddressValidationRequest>(ValidateAddress);
            Handle<GeoCodeAddressRequest>(GeoCodeAddress);
            Handle<DuplicateMatchingRequest>(MatchDuplicates);
        }

        /// <summary>Upper case, words split at spaces, dots and commas and joined by one space; null when empty.</summary>
        private static string Standard(string text)
        {
            return string.IsNullOrWhiteSpace(text) ? null : string.Join(" ", text.ToUpperInvariant().Split(new[] { ' ', '.', ',', '\t' }, StringSplitOptions.RemoveEmptyEntries));
        }

        /// <summary>A street line in standard form, its street and direction words abbreviated.</summary>
        private static string Street(string text)
        {
            string line = Standard(text);
            return line == null ? null : string.Join(" ", line.Split(' ').Select(w => StreetWords.ContainsKey(w) ? StreetWords[w] : w));
        }

        private ValidateAddressResponse ValidateAddress(AddressRequest request)
        {
            string country = Standard(request.Country) ?? string.Empty, postalCode = Standard(request.PostalCode) ?? string.Empty;
            // Without a country, the country whose postal code format the postal code has.
            if (country == string.Empty)
                country = PostalCodes.Where(p => p.Value.IsMatch(postalCode)).Select(p => p.Key).FirstOrDefault() ?? string.Empty;
            bool mixed = request.CDQPSetupInfo != null && (request.CDQPSetupInfo.OutputCasing ?? string.Empty).StartsWith("M", StringComparison.OrdinalIgnoreCase);
            Func<string, string> casing = s => s == null || !mixed ? s : CultureInfo.InvariantCulture.TextInfo.ToTitleCase(s.ToLowerInvariant());
            var response = new ValidateAddressResponse
            {
                FirmName = casing(Standard(request.FirmName)),
                AddressLine1 = casing(Street(request.AddressLine1)),
                AddressLine2 = casing(Street(request.AddressLine2)),
                AddressLine3 = casing(Street(request.AddressLine3)),
                AddressLine4 = casing(Street(request.AddressLine4)),
                City = casing(Standard(request.City)),
                StateProvince = Standard(request.State),
                PostalCode = Standard(request.PostalCode),
                Country = country,
                ValidatedDate = DateTime.Now
            };
            Regex format;
            Match postal = PostalCodes.TryGetValue(country, out format) ? format.Match(postalCode) : null;
            if (response.AddressLine1 == null || response.City == null)
                return Invalid(response, "MissingComponent", "The address needs a street line and a city");
            if (postal != null && !postal.Success)
                return Invalid(response, "InvalidPostalCode", "The postal code " + request.PostalCode + " is not a " + country + " postal code");
            if (postal != null)
            {
                response.PostalCodeBase = postal.Groups[1].Value;
                response.PostalCodeAddOn = postal.Groups[2].Success ? postal.Groups[2].Value : null;
                response.PostalCode = country == "CAN" ? response.PostalCodeBase + " " + response.PostalCodeAddOn
                    : response.PostalCodeBase + (response.PostalCodeAddOn == null ? string.Empty : "-" + response.PostalCodeAddOn);
            }
            DataRow state;
            using (NpgsqlConnection connection = OpenConnection())
            {
                int rows;
                state = Run(connection, null, "States", "SELECT count(*) AS STATES, max(CASE WHEN upper(STATE_CODE) = @state OR upper(STATE_DESCR) = @state THEN STATE_CODE END) AS STATE_CODE FROM APP_STATE WHERE COUNTRY_CODE = @country",
                    new Dictionary<string, object> { { "country", country }, { "state", response.StateProvince ?? string.Empty } }, out rows).Tables[0].Rows[0];
            }
            if (Convert.ToInt64(state["STATES"], CultureInfo.InvariantCulture) > 0 && state.IsNull("STATE_CODE"))
                return Invalid(response, "InvalidState", "The state " + request.State + " is not a state of " + country);
            if (!state.IsNull("STATE_CODE"))
                response.StateProvince = (string)state["STATE_CODE"];
            return response;
        }

        private static ValidateAddressResponse Invalid(ValidateAddressResponse response, string code, string description)
        {
            response.Status = "INV";
            response.StatusCode = code;
            response.StatusDescription = description;
            return response;
        }

        /// <summary>The validated address with the latitude and longitude APP_GEO_INFO gives its postal code (the row of its city first).</summary>
        private GeoCodeAddressResponse GeoCodeAddress(GeoCodeAddressRequest request)
        {
            ValidateAddressResponse address = ValidateAddress(request);
            var response = new GeoCodeAddressResponse
            {
                FirmName = address.FirmName, AddressLine1 = address.AddressLine1, AddressLine2 = address.AddressLine2, AddressLine3 = address.AddressLine3,
                AddressLine4 = address.AddressLine4, City = address.City, StateProvince = address.StateProvince, PostalCode = address.PostalCode,
                PostalCodeBase = address.PostalCodeBase, PostalCodeAddOn = address.PostalCodeAddOn, Country = address.Country,
                Status = address.Status, StatusCode = address.StatusCode, StatusDescription = address.StatusDescription, ValidatedDate = address.ValidatedDate
            };
            if (address.Status != null)
                return response;
            DataTable places;
            using (NpgsqlConnection connection = OpenConnection())
            {
                int rows;
                places = Run(connection, null, "Places", "SELECT LATITUDE, LONGITUDE FROM APP_GEO_INFO WHERE ZIPCODE = @zip ORDER BY CASE WHEN upper(CITY) = @city THEN 0 ELSE 1 END LIMIT 1",
                    new Dictionary<string, object> { { "zip", address.PostalCodeBase ?? address.PostalCode ?? string.Empty }, { "city", Standard(request.City) ?? string.Empty } }, out rows).Tables[0];
            }
            if (places.Rows.Count == 0)
            {
                response.Status = "INV";
                response.StatusCode = "NotFound";
                response.StatusDescription = "No place is known for the postal code " + address.PostalCode;
                return response;
            }
            response.Latitude = decimal.Parse(Convert.ToString(places.Rows[0]["LATITUDE"], CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
            response.Longitude = decimal.Parse(Convert.ToString(places.Rows[0]["LONGITUDE"], CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
            return response;
        }

        /// <summary>
        /// Customers of the same record type sharing the last name, e-mail or 5-character postal code
        /// base, scored: last name 35, first name 20 (initial 10), e-mail 25, street line 10, postal
        /// code 5, city 5. Those scoring 50 or more are reported, 90 or more as EXACT.
        /// </summary>
        private DuplicateMatchingResponse MatchDuplicates(DuplicateMatchingRequest request)
        {
            string last = Standard(request.LastName) ?? string.Empty, first = Standard(request.FirstName) ?? string.Empty;
            string email = (request.EmailAddress ?? string.Empty).Trim().ToUpperInvariant(), street = Street(request.AddressLine1), city = Standard(request.City);
            string postal = (Standard(request.PostalCode) ?? string.Empty).Replace(" ", string.Empty);
            postal = postal.Substring(0, Math.Min(5, postal.Length));
            DataTable candidates;
            using (NpgsqlConnection connection = OpenConnection())
            {
                int rows;
                candidates = Run(connection, null, "Candidates",
                    "SELECT c.MASTER_CUSTOMER_ID, c.SUB_CUSTOMER_ID, c.RECORD_TYPE, c.NAME_PREFIX, c.FIRST_NAME, c.MIDDLE_NAME, c.LAST_NAME, c.NAME_SUFFIX, c.PRIMARY_EMAIL_ADDRESS," +
                    " a.ADDRESS_1, a.ADDRESS_2, a.ADDRESS_3, a.ADDRESS_4, a.CITY, a.STATE, a.POSTAL_CODE, a.COUNTRY_CODE" +
                    " FROM CUSTOMER c LEFT JOIN CUS_ADDRESS a ON a.MASTER_CUSTOMER_ID = c.MASTER_CUSTOMER_ID AND a.SUB_CUSTOMER_ID = c.SUB_CUSTOMER_ID" +
                    " WHERE (upper(trim(c.LAST_NAME)) = @last OR (@email <> '' AND upper(trim(c.PRIMARY_EMAIL_ADDRESS)) = @email) OR (@postal <> '' AND replace(a.POSTAL_CODE, ' ', '') LIKE @postal || '%'))" +
                    " AND (@type = '' OR c.RECORD_TYPE = @type) AND coalesce(c.CUSTOMER_STATUS_CODE, '') <> 'DUPL'" +
                    " AND NOT (c.MASTER_CUSTOMER_ID = @id AND cast(c.SUB_CUSTOMER_ID AS varchar) = @sub)",
                    new Dictionary<string, object>
                    {
                        { "last", (request.LastName ?? string.Empty).Trim().ToUpperInvariant() }, { "email", email }, { "postal", postal }, { "type", request.RecordType ?? string.Empty },
                        { "id", request.MasterCustomerId ?? string.Empty }, { "sub", request.SubCustomerId ?? "0" }
                    }, out rows).Tables[0];
            }
            var records = new List<DuplicateRecord>();
            foreach (DataRow row in candidates.Rows)
            {
                Func<string, string> value = column => row.IsNull(column) ? null : Convert.ToString(row[column], CultureInfo.InvariantCulture);
                string rowFirst = Standard(value("FIRST_NAME")) ?? string.Empty, rowPostal = (value("POSTAL_CODE") ?? string.Empty).Replace(" ", string.Empty);
                int score = (last != string.Empty && Standard(value("LAST_NAME")) == last ? 35 : 0)
                    + (first != string.Empty && rowFirst == first ? 20 : first != string.Empty && rowFirst.StartsWith(first.Substring(0, 1), StringComparison.Ordinal) ? 10 : 0)
                    + (email != string.Empty && (value("PRIMARY_EMAIL_ADDRESS") ?? string.Empty).Trim().ToUpperInvariant() == email ? 25 : 0)
                    + (street != null && Street(value("ADDRESS_1")) == street ? 10 : 0)
                    + (postal != string.Empty && rowPostal.StartsWith(postal, StringComparison.OrdinalIgnoreCase) ? 5 : 0)
                    + (city != null && Standard(value("CITY")) == city ? 5 : 0);
                string id = value("MASTER_CUSTOMER_ID"), sub = value("SUB_CUSTOMER_ID");
                DuplicateRecord known = records.FirstOrDefault(r => r.MasterCustomerId == id && r.SubCustomerId == sub);
                if (score < 50 || known != null && int.Parse(known.MatchScore, CultureInfo.InvariantCulture) >= score)
                    continue;
                records.Remove(known);
                records.Add(new DuplicateRecord
                {
                    MasterCustomerId = id, SubCustomerId = sub, RecordType = value("RECORD_TYPE"), NamePrefix = value("NAME_PREFIX"),
                    FirstName = value("FIRST_NAME"), MiddleName = value("MIDDLE_NAME"), LastName = value("LAST_NAME"), NameSuffix = value("NAME_SUFFIX"),
                    EmailAddress = value("PRIMARY_EMAIL_ADDRESS"), AddressLine1 = value("ADDRESS_1"), AddressLine2 = value("ADDRESS_2"),
                    AddressLine3 = value("ADDRESS_3"), AddressLine4 = value("ADDRESS_4"), City = value("CITY"), State = value("STATE"),
                    PostalCode = value("POSTAL_CODE"), Country = value("COUNTRY_CODE"),
                    MatchScore = score.ToString(CultureInfo.InvariantCulture), MatchRecordType = score >= 90 ? "EXACT" : "POSSIBLE"
                });
            }
            var response = new DuplicateMatchingResponse();
            response.DuplicateRecords.AddRange(records.OrderByDescending(r => int.Parse(r.MatchScore, CultureInfo.InvariantCulture)));
            return response;
        }
    }
}
