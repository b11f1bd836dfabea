using System;
using System.Data;
using System.Web;
using Gupta.SQLBase.Data;
using Microsoft.ApplicationBlocks.Data;

namespace NileMiddle
{
    #region doc
    /// <summary>
    /// A NileProxy (NP) is instantiated every time a web page needs access to 
    /// the middle tier.  The web page hands an HttpContext to the NP, which
    /// it stores in a member variable.  At that point, the NP is connected
    /// to the NileUI.Application object and may call whatever middle tier 
    /// functions it needs.  Each function has its own implementation of what
    /// is needed to access the middle tier on that function's behalf.
    /// </summary>
    #endregion
    public class NileProxy
	{
        private string m_connectionString;
        private object m_DBNull;

		public NileProxy(HttpContext context)
        {
            m_connectionString = ((NileUI.Application)context.ApplicationInstance).connectionString;
            if (m_connectionString == null)
            {
                throw new Exception("Expected DB connection here.");
            }
            m_DBNull = Convert.DBNull;
        }

        /// <summary>
        /// This function gathers the userId and password from the UI,
        /// creates the parameter objects for the stored procedure, and executes
        /// that stored procedure, returning a boolean value indicating success.
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="password"></param>
        /// <returns></returns>
        public bool VerifyUser(string userId, string password, out int customerId, out int sessionId)
        {
            sessionId = -1;
            customerId = -1;
            SQLBaseParameter p_userId = new Gupta.SQLBase.Data.SQLBaseParameter("username", DbType.String, "username");
            p_userId.Value = userId;
            SQLBaseParameter p_password = new Gupta.SQLBase.Data.SQLBaseParameter("password", DbType.String, "password");
            p_password.Value = password;
            SQLBaseDataReader r = null;
            try
            {
                r = SQLBaseHelper.ExecuteReader(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_GetUserParam",
                    p_userId,
                    p_password);
                r.Read();
                customerId = r.GetInt16(0);
                sessionId = r.GetInt16(1);
            }
            catch (Exception e)
            {
                NileLog.Log(e.ToString());
            }
            finally
            {
                if (r != null) r.Close();
            }
            if (sessionId == -1)
            {
                customerId = -1;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Updates a customer account based on information gathered from the UI.
        /// This function gathers the information from the UI, creates the parameters
        /// needed and calls the appropriate stored procedure.  It returns a boolean
        /// success value to the caller.  
        /// </summary>
        /// <param name="customerId"></param>
        /// <param name="firstName"></param>
        /// <param name="lastName"></param>
        /// <param name="email"></param>
        /// <param name="phone"></param>
        /// <param name="userName"></param>
        /// <param name="password"></param>
        /// <param name="address1"></param>
        /// <param name="city"></param>
        /// <param name="state"></param>
        /// <param name="zip"></param>
        /// <param name="creditCard"></param>
        /// <param name="creditCardExpiration"></param>
        /// <returns></returns>
        public bool UpdateAccount(
            int customerId,
            string firstName,
            string lastName,
            string email,
            string phone,
            string userName,
            string password,
            string address1,
            string city,
            string state,
            string zip,
            string creditCard,
            string creditCardExpiration)
        {
            bool bRes = true;
            try
            {
                SQLBaseParameter p_firstName = new Gupta.SQLBase.Data.SQLBaseParameter("1", DbType.String, "firstname");
                p_firstName.Value = firstName;
                SQLBaseParameter p_lastName = new Gupta.SQLBase.Data.SQLBaseParameter("2", DbType.String, "lastName");
                p_lastName.Value = lastName;
                SQLBaseParameter p_Address1 = new Gupta.SQLBase.Data.SQLBaseParameter("3", DbType.String, "address1");
                p_Address1.Value = address1;
                SQLBaseParameter p_City = new Gupta.SQLBase.Data.SQLBaseParameter("4", DbType.String, "city");
                p_City.Value = city;
                SQLBaseParameter p_State = new Gupta.SQLBase.Data.SQLBaseParameter("5", DbType.String, "state");
                p_State.Value = state;
                SQLBaseParameter p_Zip = new Gupta.SQLBase.Data.SQLBaseParameter("6", DbType.Decimal, "zip");
                p_Zip.Value = zip;
                SQLBaseParameter p_Email = new Gupta.SQLBase.Data.SQLBaseParameter("7", DbType.String, "email");
                p_Email.Value = email;
                SQLBaseParameter p_Phone = new Gupta.SQLBase.Data.SQLBaseParameter("8", DbType.String, "phone");
                p_Phone.Value = phone;
                SQLBaseParameter p_CreditCard = new Gupta.SQLBase.Data.SQLBaseParameter("9", DbType.String, "creditCard");
                p_CreditCard.Value = creditCard;
                SQLBaseParameter p_CreditCardExpiration = new Gupta.SQLBase.Data.SQLBaseParameter("10", DbType.String, "creditCardExpiration");
                p_CreditCardExpiration.Value = creditCardExpiration;
                SQLBaseParameter p_userName = new Gupta.SQLBase.Data.SQLBaseParameter("11", DbType.String, "userName");
                p_userName.Value = userName;
                SQLBaseParameter p_Password = new Gupta.SQLBase.Data.SQLBaseParameter("12", DbType.String, "password");
                p_Password.Value = password;
                SQLBaseParameter p_customerId = new Gupta.SQLBase.Data.SQLBaseParameter("13", DbType.Int16, "customerId");
                p_customerId.Value = customerId;

                SQLBaseHelper.ExecuteNonQuery(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_UpdateCustomer",
                    p_firstName,
                    p_lastName,
                    p_Address1,
                    p_City,
                    p_State,
                    p_Zip,
                    p_Email,
                    p_Phone,
                    p_CreditCard,
                    p_CreditCardExpiration,
                    p_userName,
                    p_Password,
                    p_customerId);

            }
            catch (Exception e)
            {
                bRes = false;
                NileLog.Log(e.ToString());
            }
            return bRes;
        }


        /// <summary>
        /// Places the order for all books currently in the cart.  This function
        /// calls the appropriate stored procedure and returns a Boolean value to
        /// the caller indicating the success of the call.
        /// </summary>
        /// <param name="customerId"></param>
        /// <param name="sessionId"></param>
        /// <param name="netAmount"></param>
        /// <returns></returns>
        public bool PlaceOrder(
            int customerId,
            int sessionId,
            decimal netAmount)
        {
            bool bRes = true;
            try
            {
                SQLBaseParameter p_CustomerId = new Gupta.SQLBase.Data.SQLBaseParameter("nCustomerid", DbType.Int16, "customerid");
                p_CustomerId.Value = customerId;
                SQLBaseParameter p_SessionId = new Gupta.SQLBase.Data.SQLBaseParameter("nSessionid", DbType.Int16, "sessionid");
                p_SessionId.Value = sessionId;
                SQLBaseParameter p_NetAmount = new Gupta.SQLBase.Data.SQLBaseParameter("nNetamount", DbType.Decimal, "NetAmount");
                p_NetAmount.Value = netAmount;
                SQLBaseParameter p_TaxAmount = new Gupta.SQLBase.Data.SQLBaseParameter("nTaxamount", DbType.Decimal, "Tax");
                p_TaxAmount.Value = netAmount * (decimal)(.05);
                SQLBaseParameter p_TotalAmount = new Gupta.SQLBase.Data.SQLBaseParameter("nTotalamount", DbType.Decimal, "TotalAmount");
                p_TotalAmount.Value = netAmount * (decimal)(1.05);

                SQLBaseHelper.ExecuteNonQuery(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_PurchaseCart",
                    p_CustomerId,
                    p_SessionId,
                    p_NetAmount,
                    p_TaxAmount,
                    p_TotalAmount);

            }
            catch (Exception e)
            {
                bRes = false;
                NileLog.Log(e.ToString());
            }
            return bRes;
        }

        /// <summary>
        /// Retrieves the account information for a given customer.
        /// This function calls the appropriate stored procedure and returns
        /// success status to the caller, placing the account information
        /// into user supplied out parameters.
        /// </summary>
        /// <param name="customerId"></param>
        /// <param name="firstName"></param>
        /// <param name="lastName"></param>
        /// <param name="email"></param>
        /// <param name="phone"></param>
        /// <param name="userName"></param>
        /// <param name="password"></param>
        /// <param name="address1"></param>
        /// <param name="city"></param>
        /// <param name="state"></param>
        /// <param name="zip"></param>
        /// <param name="creditCard"></param>
        /// <param name="creditCardExpiration"></param>
        /// <returns></returns>
        public bool GetAccountInfo(
            int customerId,
            out string firstName,
            out string lastName,
            out string email,
            out string phone,
            out string userName,
            out string password,
            out string address1,
            out string city,
            out string state,
            out string zip,
            out string creditCard,
            out string creditCardExpiration)
        {
            bool bRes = true;
            SQLBaseDataReader r = null;
            try
            {
                SQLBaseParameter p_customerid = new Gupta.SQLBase.Data.SQLBaseParameter("customerid", DbType.Int16, "customerId");
                p_customerid.Value = customerId;

                r = SQLBaseHelper.ExecuteReader(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_GetUserDetailsParam",
                    p_customerid);

                r.Read();
                firstName = r.GetString(0);
                lastName = r.GetString(1);
                address1 = r.GetString(2);
                city = r.GetString(3);
                state = r.GetString(4);
                zip = r.GetDecimal(5).ToString();
                email = r.GetString(6);
                phone = r.GetString(7);
                creditCard = r.GetString(8);
                creditCardExpiration = r.GetString(9);
                userName = r.GetString(10);
                password = r.GetString(11);
            }
            catch (Exception e)
            {
                bRes = false;
                firstName = "";
                lastName = "";
                email = "";
                phone = "";
                userName = "";
                password = "";
                address1 = "";
                city = "";
                state = "";
                zip = "";
                creditCard = "";
                creditCardExpiration = "";
                NileLog.Log(e.ToString());
            }
            finally
            {
                if (r != null) r.Close();
            }
            return bRes;
        }

        /// <summary>
        /// Creates a customer account with the information supplied by the UI.  
        /// This function gathers the information from the UI, creates the appropriate
        /// parameters and calls the correct stored procedure.  It returns a Boolean
        /// value indicating success to the caller, storing customer and session IDs
        /// in the user supplied out parameters.
        /// </summary>
        /// <param name="firstName"></param>
        /// <param name="lastName"></param>
        /// <param name="email"></param>
        /// <param name="phone"></param>
        /// <param name="userName"></param>
        /// <param name="password"></param>
        /// <param name="address1"></param>
        /// <param name="city"></param>
        /// <param name="state"></param>
        /// <param name="zip"></param>
        /// <param name="creditCard"></param>
        /// <param name="creditCardExpiration"></param>
        /// <param name="customerId"></param>
        /// <param name="sessionId"></param>
        /// <returns></returns>
        public bool CreateAccount(
            string firstName,
            string lastName,
            string email,
            string phone,
            string userName,
            string password,
            string address1,
            string city,
            string state,
            string zip,
            string creditCard,
            string creditCardExpiration,
            out int customerId,
            out int sessionId)
        {
            bool bRes = true;
            SQLBaseDataReader r = null;
            try
            {
                r = SQLBaseHelper.ExecuteReader(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_AddCustomer",
                    new SQLBaseParameter("sFirstname", firstName),
                    new SQLBaseParameter("sLastname", lastName),
                    new SQLBaseParameter("sAddress1", address1),
                    new SQLBaseParameter("sCity", city),
                    new SQLBaseParameter("sState", state),
                    new SQLBaseParameter("nZip", int.Parse(zip)),
                    new SQLBaseParameter("sEmail", email),
                    new SQLBaseParameter("sPhone", phone),
                    new SQLBaseParameter("sCreditcard", creditCard),
                    new SQLBaseParameter("sCreditcardexpiration", creditCardExpiration),
                    new SQLBaseParameter("sUsername", userName),
                    new SQLBaseParameter("sPassword", password));
                r.Read();
                customerId = r.GetInt16(0);
                sessionId = r.GetInt16(1);
            }
            catch (Exception e)
            {
                bRes = false;
                NileLog.Log(e.ToString());
                customerId = -1;
                sessionId = -1;
            }
            finally
            {
                if (r != null) r.Close();
            }
            return bRes;
        }

        /// <summary>
        /// This function directs requests to add a new item to the user's cart,
        /// or to update the quantity for items already in the cart.
        /// </summary>
        /// <param name="sessionId"></param>
        /// <param name="productId"></param>
        /// <returns></returns>
        public bool AddToOrUpdateCart(
            int sessionId,
            int productId)
        {
            bool bRes = true;
            try
            {
                SQLBaseHelper.ExecuteReader(
                        this.m_connectionString,
                        CommandType.StoredProcedure,
                        "sp_AddToOrUpdateCart",
                        new SQLBaseParameter("sessionId", sessionId),
                        new SQLBaseParameter("productId", productId)).Close();
            }
            catch (Exception e)
            {
                bRes = false;
                NileLog.Log(e.ToString());
            }
            return bRes;
        }

        /// <summary>
        /// Updates the quantity of a specified item in the user's cart.
        /// </summary>
        /// <param name="itemId"></param>
        /// <param name="quantity"></param>
        /// <param name="sessionId"></param>
        /// <returns></returns>
        public bool UpdateCart(
            int itemId,
            int quantity,
            int sessionId)
        {
            bool bRes = true;
            try
            {
                SQLBaseHelper.ExecuteNonQuery(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_UpdateCart",
                    new SQLBaseParameter("1", quantity),
                    new SQLBaseParameter("2", itemId),
                    new SQLBaseParameter("3", sessionId));
            }
            catch (Exception e)
            {
                bRes = false;
                NileLog.Log(e.ToString());
            }
            return bRes;
        }

        /// <summary>
        /// Retrieves the results of a user's query about their cart.
        /// </summary>
        /// <param name="sessionId"></param>
        /// <param name="items"></param>
        /// <returns></returns>
        public bool ViewCart(
            int sessionId,
            out SQLBaseDataReader items)
        {
            items = null;
            try
            {
                items = SQLBaseHelper.ExecuteReader(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_ViewCart",
                    new SQLBaseParameter("1", sessionId));
            }
            catch (Exception e)
            {
                NileLog.Log(e.ToString());
            }
            return (null != items);
        }

        /// <summary>
        /// Retrieves the results of an author search
        /// </summary>
        /// <param name="author"></param>
        /// <param name="results"></param>
        /// <returns></returns>
        public bool ListByAuthor(
            string author,
            out SQLBaseDataReader results)
        {
            results = null;
            try
            {
                SQLBaseParameter p1 = new Gupta.SQLBase.Data.SQLBaseParameter("AUTHOR", DbType.String, "AUTHOR");
                p1.Value = author;
                results = SQLBaseHelper.ExecuteReader(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_SearchByAuthor",
                    p1);
            }
            catch (Exception e)
            {
                NileLog.Log(e.ToString());
            }
            return (null != results);

        }

        /// <summary>
        /// Retrieves the results of an subject search
        /// </summary>
        /// <param name="subjectId"></param>
        /// <param name="results"></param>
        /// <returns></returns>
        public bool ListBySubject(Int32 subjectId, out SQLBaseDataReader results)
        {
            results = null;
            try
            {
                SQLBaseParameter p1 = new Gupta.SQLBase.Data.SQLBaseParameter("SUBJECTID", DbType.Int16, "SUBJECTID");
                p1.Value = subjectId;
                results = SQLBaseHelper.ExecuteReader(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_SearchByExactSubject",
                    p1);
            }
            catch (Exception e)
            {
                NileLog.Log(e.ToString());
            }
            return (null != results);
        }

        /// <summary>
        /// Retrieves the results of an subject name search.  This search looks
        /// for matches within the subject names, i.e. a search for "TEST" would match
        /// both "TEST MATCHING" and "MATCHING TEST".  For exact matches, search on the
        /// SubjectId.
        /// </summary>
        /// <param name="subjectName"></param>
        /// <param name="results"></param>
        /// <returns></returns>
        public bool ListBySubjectName(string subjectName, out SQLBaseDataReader results)
        {
            results = null;
            try
            {
                SQLBaseParameter p1 = new Gupta.SQLBase.Data.SQLBaseParameter("subjectname", DbType.String, "subjectname");
                p1.Value = subjectName;
                results = SQLBaseHelper.ExecuteReader(
                    this.m_connectionString,
                    CommandType.StoredProcedure,
                    "sp_SearchBySubject",
                    p1);
            }
            catch (Exception e)
            {
                NileLog.Log(e.ToString());
            }
            return (null != results);
        }

        /// <summary>
        /// Retrieves the results of a book title search
        /// </summary>
        /// <param name="title"></param>
        /// <param name="results"></param>
        /// <returns></returns>
        public bool ListByTitle(string title, out SQLBaseDataReader results)
        {
            results = null;
            try
            {
                SQLBaseParameter p1 = new Gupta.SQLBase.Data.SQLBaseParameter("booktitle", DbType.String, "booktitle");
            p1.Value = title;
            results = SQLBaseHelper.ExecuteReader(
                this.m_connectionString,
                CommandType.StoredProcedure,
                "sp_SearchByTitle",
                p1);
            }
            catch (Exception e)
            {
                NileLog.Log(e.ToString());
            }
            return (null != results);
        }

        /// <summary>
        /// Gets a list of all current specials
        /// </summary>
        /// <param name="results"></param>
        /// <returns></returns>
        public bool ListBySpecials(out SQLBaseDataReader results)
        {
            results = null;
            try
            {

            results = SQLBaseHelper.ExecuteReader(
                this.m_connectionString,
                CommandType.StoredProcedure,
                "sp_GetSpecials");
            }
            catch (Exception e)
            {
                NileLog.Log(e.ToString());
            }
            return (null != results);
        }

        /// <summary>
        /// Gets a list of all the current subjects
        /// </summary>
        /// <param name="results"></param>
        /// <returns></returns>
        public bool ListSubjects( out SQLBaseDataReader results)
        {
            results = null;
            try
            {
                results = SQLBaseHelper.ExecuteReader(
                    this.m_connectionString,
                    CommandType.Text,
                    "select SubjectID, SubjectName from Subjects");
            }
            catch (Exception e)
            {
                NileLog.Log(e.ToString());
            }
            return (null != results);

        }
    }
}
