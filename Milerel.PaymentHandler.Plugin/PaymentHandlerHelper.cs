/*
 * Shared static helpers for the payment plugin: input validation that gathers every problem found
 * into the response's error list, settings lookup that treats spaces and underscores in key names
 * as interchangeable, reason-code text lookup from an XML file beside the application, expiry
 * formatting to two-digit month and year, and resolution of a keys folder path. The plugin calls
 * ValidateInput first and uses the others while building and reading gateway requests.
 */
namespace Milerel.PaymentHandler.Plugin
{
    #region Using Directives
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Reflection;
    using System.IO;
    using Milerel.Contract;
    #endregion

    internal class PaymentHandlerHelper
    {
        /// <summary>
        /// Returns false at once for a null input or request; otherwise it keeps checking, adds
        /// every error it finds and returns true only when the error list is empty.
        /// </summary>
        public static bool ValidateInput(PaymentInput Input, PaymentHandlerResponse response)
        {
            if (Input == null)
            {
                response.AddToErrorsList("ERROR_INPUT", "Payment Input is null");
                return false;
            }
            else
            {
                if (Input.Transaction == null)
                {
                    response.AddToErrorsList("ERROR_TRANSACTION", "Transaction is null in payment input");
                }

                if (Input.Request == null)
                {
                    response.AddToErrorsList("ERROR_REQUEST", "Request is null in payment input");
                    return false;
                }
                else
                {
                    if (Input.Request.PaymentHandlerParameters == null)
                    {
                        response.AddToErrorsList("ERROR_PAYMENT_HANDLER", "Payment Handler Parameters is null in payment input request");
                    }

                    if (Input.Request.MerchantParameters == null)
                    {
                        response.AddToErrorsList("ERROR_MERCHANT", "Merchant Parameters is null in payment input request");
                    }

                    if (Input.Request.PaymentType == PaymentTypeEnum.None)
                    {
                        response.AddToErrorsList("ERROR_PAYMENT_TYPE", "Payment Type is null in payment input request");
                    }
                    else if (Input.Request.PaymentType == PaymentTypeEnum.Authorization ||
                                               Input.Request.PaymentType == PaymentTypeEnum.CustomerProfile)
                    {
                        // A stored token stands in for billing details, so billing is required
                        // only when no token is given.
                        if ((Input.Transaction == null || string.IsNullOrEmpty(Input.Transaction.Token)) && Input.BillTo == null)
                        {
                            response.AddToErrorsList("ERROR_BILL_TO", "Bill To is null in payment input");
                        }
                    }
                }

                // A credit needs a card, an original transaction ID or a token; every other type
                // needs a card, echeck, PayPal account or token.
                if (Input.Request.PaymentType == PaymentTypeEnum.Credit)
                {
                    if (Input.Transaction != null && string.IsNullOrEmpty(Input.Transaction.OriginalTxnId) && string.IsNullOrEmpty(Input.Transaction.Token)
                        && Input.CreditCard == null)
                    {
                        response.AddToErrorsList("ERROR_ACCOUNT", "Creditcard, Token & Original Transaction ID are null in payment input");
                    }
                }
                else if (Input.CreditCard == null && Input.ECheck == null && Input.PayPal == null
                     && (Input.Transaction == null || string.IsNullOrEmpty(Input.Transaction.Token)))
                {
                    response.AddToErrorsList("ERROR_ACCOUNT", "Creditcard, ECheck and PayPal are null in payment input");
                }
            }

            return response.Errors.Count == 0 ? true : false;
        }

      
        /// <summary>
        /// Tries the exact key, then spaces turned to underscores, then underscores turned to
        /// spaces. Example: "HOST URL TEST" finds "HOST_URL_TEST". Returns an empty string when
        /// nothing matches, never null.
        /// </summary>
        public static string GetParameterValueFromDictionary(IDictionary<string, string> Dictionary, string ParameterName)
        {
            if (Dictionary.ContainsKey(ParameterName))
            {
                return Dictionary[ParameterName];
            }
            else if (ParameterName.Contains(" ") && Dictionary.ContainsKey(ParameterName.Replace(" ", "_")))
            {
                return Dictionary[ParameterName.Replace(" ", "_")];
            }
            else if (ParameterName.Contains("_") && Dictionary.ContainsKey(ParameterName.Replace("_", " ")))  {
                return Dictionary[ParameterName.Replace("_", " ")];       
            }
            return string.Empty;

        }

        /// <summary>
        /// Reloads the XML file from the application base directory on every call and filters its
        /// first table by ErrorCode. If several rows match, the last wins; if none match, ErrAction
        /// is empty and ErrMsg keeps whatever the caller passed in.
        /// </summary>
        public static void GetMessage(string responseFile, string errCode, ref string ErrMsg, ref string ErrAction)
        {
            DataSet ds = new DataSet();
            ds.ReadXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, responseFile));

            ErrAction = string.Empty;

            foreach (DataRow dr in ds.Tables[0].Select("ErrorCode='" + errCode + "'"))
            {
                ErrMsg = Convert.ToString(dr["ErrorMessage"]);
                ErrAction = Convert.ToString(dr["Action"]);
            }
        }

        /// <summary>
        /// A month outside 1 to 12 returns true without touching Month or Year. A valid month is
        /// zero-padded to two digits and the year cut to its last two digits when four long; a year
        /// of any other length except two returns false, e.g. 0 becomes "0" and fails.
        /// </summary>
        public static bool FormatExpirationDate(int ExpMonth, int ExpYear, ref string Month, ref string Year) 
        {
            if (ExpMonth > 0 && ExpMonth <= 12)
            {
                Year = Convert.ToString(ExpYear);
                Month = Convert.ToString(ExpMonth);

                if (Month.Length == 1)
                {
                    Month = Month.PadLeft(2, '0');
                }

                if (Year.Length == 4)
                {
                    Year = Year.Substring(2, 2);
                }
                else if (Year.Length != 0 && Year.Length != 2)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// A path starting with "." is combined with the executing assembly's location and
        /// normalised by GetFullPath; the result must exist as a directory. FormattedPath is set in
        /// every case so callers can report it.
        /// </summary>
        public static bool IsValidFolder(string Path, out string FormattedPath)
        {
            FormattedPath = Path;

            if (!string.IsNullOrEmpty(FormattedPath))
            {
                if (Path.StartsWith("."))
                {
                    string AssemblyPath = Assembly.GetExecutingAssembly().Location;
                    FormattedPath = System.IO.Path.Combine(AssemblyPath, Path);
                    FormattedPath = System.IO.Path.GetFullPath(FormattedPath);
                }

                if (Directory.Exists(FormattedPath))
                {
                    return true;
                }
            }
            return false;
        }
    }
}
