// Stand-in for the outside web page base library that the ACD reporting page uses for its
// toolbar: addAddLink writes one toolbar line into the current response.
using System.Web;

namespace ProBaseWeb10
{
    public class BasePage : System.Web.UI.Page
    {
        public void addAddLink(string text)
        {
            HttpContext.Current.Response.Write("<div class=\"toolbar\">" + HttpUtility.HtmlEncode(text) + "</div>");
        }
    }
}
