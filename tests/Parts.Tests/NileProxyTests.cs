/*
 * Calls NileProxy, the bookstore middle tier, directly through an HttpContext built in memory,
 * against the nile database and its seed data: the customer eve with id 1, three subjects and a
 * few books. The helpers sign in or create an account, and turn the reader that each list call
 * hands back into rows after checking the call's boolean result. Tests that change an account
 * first create a fresh user, so eve's details stay as seeded.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;
using Gupta.SQLBase.Data;
using NileMiddle;
using Xunit;

namespace Parts.Tests
{
    // The bookstore middle tier, hosted as the web application hosts it.
    public class NileProxyTests
    {
        static NileProxy Proxy()
        {
            // Builds a request for the site root and a response whose output goes to
            // TextWriter.Null, so anything written is discarded.
            var context = new HttpContext(new HttpRequest("", "http://localhost/", ""), new HttpResponse(TextWriter.Null));
            // The web host reads the connection string from its configuration; this host sets it.
            context.ApplicationInstance = new NileUI.Application { connectionString = "data source=nile" };
            return new NileProxy(context);
        }

        /// <summary>
        /// Asserts the call succeeded, copies every row into an object array in column order, and
        /// closes the reader before returning, so callers handle only plain arrays.
        /// </summary>
        static List<object[]> Rows(bool ok, SQLBaseDataReader reader)
        {
            Assert.True(ok);
            var rows = new List<object[]>();
            while (reader.Read())
            {
                var values = new object[reader.FieldCount];
                reader.GetValues(values);
                rows.Add(values);
            }
            reader.Close();
            return rows;
        }

        /// <summary>
        /// Column 1 of each listing row is the title; the expected arrays in the tests rely on the
        /// order in which the query returns rows.
        /// </summary>
        static List<string> Titles(bool ok, SQLBaseDataReader reader) => Rows(ok, reader).Select(row => (string)row[1]).ToList();

        /// <summary>
        /// Signs in the seeded customer eve; the returned session id is what carts and orders are
        /// keyed by in these tests.
        /// </summary>
        static int NewSession(NileProxy proxy, out int customerId)
        {
            Assert.True(proxy.VerifyUser("eve", "secret", out customerId, out int sessionId));
            return sessionId;
        }

        static string NewUser(NileProxy proxy, out int customerId)
        {
            // A random suffix of eight hex digits keeps the user name new on every run, since
            // CreateAccount refuses a name that is already taken.
            string user = "u" + Guid.NewGuid().ToString("N").Substring(0, 8);
            Assert.True(proxy.CreateAccount("Gus", "Hale", "gus@nile.com", "555-0102", user, "pw", "2 Quay St", "Bath", "ME", "4530", "4000000000000002", "01/2031", out customerId, out int sessionId));
            Assert.True(customerId > 1 && sessionId > 0);
            return user;
        }

        [Fact]
        public void VerifyUserAcceptsOnlyTheRightPassword()
        {
            var proxy = Proxy();
            Assert.True(proxy.VerifyUser("eve", "secret", out int customerId, out int sessionId));
            Assert.Equal(1, customerId);
            Assert.True(sessionId > 0);
            // A failed sign-in sets both out values to -1 rather than leaving the earlier ones.
            Assert.False(proxy.VerifyUser("eve", "wrong", out customerId, out sessionId));
            Assert.Equal(-1, customerId);
            Assert.Equal(-1, sessionId);
        }

        [Fact]
        public void CreateAccountLetsTheNewUserSignInAndRefusesATakenName()
        {
            var proxy = Proxy();
            string user = NewUser(proxy, out int customerId);
            Assert.True(proxy.VerifyUser(user, "pw", out int verified, out _));
            Assert.Equal(customerId, verified);
            Assert.False(proxy.CreateAccount("A", "B", "c", "d", user, "e", "f", "g", "ME", "1", "h", "i", out customerId, out _));
            Assert.Equal(-1, customerId);
        }

        [Fact]
        public void GetAccountInfoReadsTheCustomerAndFailsForAnUnknownOne()
        {
            var proxy = Proxy();
            Assert.True(proxy.GetAccountInfo(1, out string first, out string last, out string email, out _, out string user, out _, out string address, out _, out _, out string zip, out _, out _));
            Assert.Equal("Eve Foster eve@nile.com eve 1 Harbour Rd 4101", string.Join(" ", first, last, email, user, address, zip));
            // An unknown id returns false and hands back empty strings, as the first name shows.
            Assert.False(proxy.GetAccountInfo(99999, out first, out _, out _, out _, out _, out _, out _, out _, out _, out _, out _, out _));
            Assert.Equal("", first);
        }

        [Fact]
        public void UpdateAccountChangesTheStoredDetails()
        {
            var proxy = Proxy();
            string user = NewUser(proxy, out int customerId);
            Assert.True(proxy.UpdateAccount(customerId, "Gwen", "Hale", "gwen@nile.com", "555-0199", user, "pw2", "3 Quay St", "Bath", "ME", "4531", "4000000000000002", "02/2032"));
            proxy.GetAccountInfo(customerId, out string first, out _, out string email, out string phone, out _, out string password, out _, out _, out _, out string zip, out _, out string expiration);
            Assert.Equal("Gwen gwen@nile.com 555-0199 pw2 4531 02/2032", string.Join(" ", first, email, phone, password, zip, expiration));
        }

        [Fact]
        public void ListSubjectsListsEverySubject()
        {
            Assert.Equal(new[] { "Computer Programming", "Database Design", "Island History" }, Titles(Proxy().ListSubjects(out SQLBaseDataReader r), r));
        }

        [Fact]
        public void ListingsFindTheirBooks()
        {
            var proxy = Proxy();
            Assert.Equal(new[] { "Practical SQL", "Relational Database Design" }, Titles(proxy.ListBySubject(2, out SQLBaseDataReader bySubject), bySubject));
            // The name search matches part of a subject name: History finds the subject Island
            // History.
            Assert.Equal(new[] { "A History of the Islands" }, Titles(proxy.ListBySubjectName("History", out SQLBaseDataReader byName), byName));
            Assert.Equal(new[] { "Learning C# Step by Step", "Practical SQL" }, Titles(proxy.ListByAuthor("Carter", out SQLBaseDataReader byAuthor), byAuthor));
            Assert.Equal(new[] { "Practical SQL" }, Titles(proxy.ListByTitle("SQL", out SQLBaseDataReader byTitle), byTitle));
            Assert.Equal(new[] { "Practical SQL", "Visual Basic for Business" }, Titles(proxy.ListBySpecials(out SQLBaseDataReader specials), specials));
            Assert.Empty(Titles(proxy.ListByAuthor("Nobody", out SQLBaseDataReader none), none));
        }

        [Fact]
        public void CartAddsUpdatesShowsAndBecomesAnOrder()
        {
            var proxy = Proxy();
            int sessionId = NewSession(proxy, out int customerId);
            // Adding book 2 a second time raises its quantity instead of adding a line, so the
            // cart ends with two lines holding 2 and 1; column 2 is the title and column 5 the
            // quantity.
            Assert.True(proxy.AddToOrUpdateCart(sessionId, 2));
            Assert.True(proxy.AddToOrUpdateCart(sessionId, 5));
            Assert.True(proxy.AddToOrUpdateCart(sessionId, 2));
            var cart = Rows(proxy.ViewCart(sessionId, out SQLBaseDataReader r), r);
            Assert.Equal("Visual Basic for Business x2, A History of the Islands x1", string.Join(", ", cart.Select(row => row[2] + " x" + row[5])));

            // Column 0 of the second cart line is its key, and UpdateCart sets that line's
            // quantity to 3.
            Assert.True(proxy.UpdateCart(Convert.ToInt32(cart[1][0]), 3, sessionId));
            cart = Rows(proxy.ViewCart(sessionId, out r), r);
            Assert.Equal(3, Convert.ToInt32(cart[1][5]));

            // The order is stored at 148.05 for the 141.00 passed, which is 141.00 plus 5 percent
            // (7.05), and its items total 2 + 3 = 5; the cart is empty afterwards.
            Assert.True(proxy.PlaceOrder(customerId, sessionId, 141.00m));
            Assert.Empty(Rows(proxy.ViewCart(sessionId, out r), r));
            Assert.Equal("148.05 5", FormDriver.SqlOn("nile", "SELECT CONCAT(o.TotalAmount, ' ', SUM(i.Quantity)) FROM Orders o JOIN OrderItems i ON i.OrderID = o.OrderID WHERE o.SessionID = :p0 GROUP BY o.OrderID", sessionId));
        }

        [Fact]
        public void EveryJobStillAnswersAfterManyCartAddsAndFailedLookUps()
        {
            var proxy = Proxy();
            int sessionId = NewSession(proxy, out _);
            // Each of the 101 passes adds the same book once and makes two calls that fail;
            // afterwards the single cart line holds 101, and a correct sign-in still succeeds.
            for (int i = 0; i < 101; i++)
            {
                Assert.True(proxy.AddToOrUpdateCart(sessionId, 2));
                Assert.False(proxy.VerifyUser("eve", "wrong", out _, out _));
                Assert.False(proxy.GetAccountInfo(99999, out _, out _, out _, out _, out _, out _, out _, out _, out _, out _, out _, out _));
            }
            Assert.Equal(101, Convert.ToInt32(Rows(proxy.ViewCart(sessionId, out SQLBaseDataReader r), r).Single()[5]));
            Assert.True(proxy.VerifyUser("eve", "secret", out _, out _));
        }

        [Fact]
        public void AFailingCallIsLoggedToTheEventLog()
        {
            string folder = Path.Combine(Path.GetTempPath(), "nile-eventlog-" + Guid.NewGuid().ToString("N"));
            // Mono's EventLog reads MONO_EVENTLOG_TYPE, and local: followed by a folder makes it
            // write entries as files there, here in a folder that is new for each run.
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" + folder);
            try
            {
                Assert.False(Proxy().GetAccountInfo(-5, out _, out _, out _, out _, out _, out _, out _, out _, out _, out _, out _, out _));
            }
            finally
            {
                // Cleared in finally, so later code in the process does not log into this folder.
                Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", null);
            }
            // All files under the folder are read, whatever layout the log store uses; the test
            // only expects the source name nile and the exception type somewhere in them.
            string entries = string.Join("\n", Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Select(File.ReadAllText));
            Assert.Contains("nile", entries);
            Assert.Contains("InvalidOperationException", entries);
        }
    }
}
