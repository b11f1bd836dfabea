/*
 * Builds an HttpContext whose ApplicationInstance is the bookstore application, hands it to
 * NileProxy, and runs the proxy's jobs in turn, printing each result. Each listing call gives back
 * a reader through an out parameter, and Print reads and closes it. VerifyUser yields the customer
 * and session numbers that the cart and order calls use, so it has to run before them.
 */
using System;
using System.IO;
using System.Web;
using Gupta.SQLBase.Data;
using NileMiddle;

// Does the web host's part for the middle tier: an HttpContext whose ApplicationInstance is the
// bookstore application (its connection string comes from App.config), then calls the jobs.
static class Program
{
    static void Main()
    {
        var context = new HttpContext(new HttpRequest("", "http://localhost/", ""), new HttpResponse(TextWriter.Null));
        context.ApplicationInstance = new NileUI.Application();
        var proxy = new NileProxy(context);

        Print("Subjects", proxy.ListSubjects(out SQLBaseDataReader subjects), subjects);
        Print("Specials", proxy.ListBySpecials(out SQLBaseDataReader specials), specials);
        Print("By author 'Carter'", proxy.ListByAuthor("Carter", out SQLBaseDataReader byAuthor), byAuthor);

        bool verified = proxy.VerifyUser("eve", "secret", out int customerId, out int sessionId);
        Console.WriteLine($"VerifyUser eve: {verified}, customer {customerId}, session {sessionId}");
        // The same call is made twice so that the cart printed below shows what repeating it does.
        proxy.AddToOrUpdateCart(sessionId, 2);
        proxy.AddToOrUpdateCart(sessionId, 2);
        Print("Cart", proxy.ViewCart(sessionId, out SQLBaseDataReader cart), cart);
        Console.WriteLine("PlaceOrder: " + proxy.PlaceOrder(customerId, sessionId, 69.00m));
    }

    static void Print(string title, bool ok, SQLBaseDataReader rows)
    {
        Console.WriteLine(title + (ok ? ":" : ": failed"));
        // ok is tested before Read, so the reader of a failed call is never read or closed.
        while (ok && rows.Read())
        {
            var values = new object[rows.FieldCount];
            rows.GetValues(values);
            Console.WriteLine("  " + string.Join(" | ", values));
        }
        if (ok) rows.Close();
    }
}
