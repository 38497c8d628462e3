/*
 * Writes an inline script to the current HTTP response that shows an alert and, in one overload,
 * then sends the browser to a URL.
 */
using System.Web;
namespace PCLASS_C001.pub
{
    public class clsTWebMsg {
        public clsTWebMsg()
		{
		}

        public void Message(string msg,string url)
        {
            HttpResponse h=HttpContext.Current.Response;
            h.Write("<script language=javascript>alert('"+msg+"');window.location='"+url+"'</script>");
        }
        public void Message(string msg)
        {
            HttpResponse h=HttpContext.Current.Response;
            h.Write("<script language=javascript>alert('"+msg+"');</script>");
        }
    }

}
