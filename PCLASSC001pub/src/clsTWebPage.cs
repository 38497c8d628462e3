/*
 * Downloads a web page as GB2312 text, strips line breaks, tabs and some markup, and runs regex
 * helpers that return matches in a Hashtable keyed 0, 1, 2… in match order. The table, header, row
 * and cell helpers also strip each match's opening tag and closing tag. LogItem is a plain record
 * of one log entry's fields.
 */
using System;
using System.Data;
using System.IO;
using System.Text;
using System.Collections;
using System.Text.RegularExpressions;
using System.Net;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace PCLASS_C001.pub
{
	public class clsTWebPage
	{
		public clsTWebPage()
		{
		}

		public string  GetWebPageContent(string Url)
		{
			string errStr=null;
			string WebContent=null;
			WebResponse pageResponse = null;
			WebRequest pageRequest = WebRequest.Create(Url);
			// The timeout is 50000 ms, i.e. 50 seconds.
			pageRequest.Timeout=50000;	
			try
			{
				pageResponse = pageRequest.GetResponse();
			}
			catch(WebException e)
			{
				errStr=e.Message;
			}
			catch(Exception e)
			{
				errStr=e.ToString();
			}
			finally
			{
				// The body is read only when a response arrived, so a failed request returns null;
				// the text is always decoded as GB2312 whatever the page declares.
				if(pageResponse!=null)
				{
					StreamReader pageReader = new StreamReader(pageResponse.GetResponseStream(), Encoding.GetEncoding("GB2312"));
					WebContent = pageReader.ReadToEnd();
					pageReader.Close();
					pageResponse.Close();
				}
			} 
			if(WebContent!=null)
				WebContent=RemoveUnUsedChar(WebContent);
			return WebContent;
		}
		public Hashtable  MatchTable(string strWebPageContent)
		{
			// The greedy ".*" matches across what were line breaks, because RemoveUnUsedChar
			// removed them. A single match therefore runs from the first "<table" to the last
			// "</table>".
			string strPat = @"<table.*</table>";
			Hashtable hasOut=MatchPat(strWebPageContent,strPat);
			hasOut=RemoveUnUsedStr(hasOut,"</table>");
			return hasOut;
		}
		/// <summary>
		/// Reads keys 0 to Count-1, matching what MatchPat produces. It then rebuilds the table
		/// under the same indexes. Each value loses everything up to its first "&gt;" and every
		/// copy of replacestr, then is trimmed, e.g. "&lt;td class=x&gt; 5 &lt;/td&gt;" becomes
		/// "5".
		/// </summary>
		private Hashtable RemoveUnUsedStr(Hashtable hasIn,string replacestr)
		{
			string strTemp;
			int i=0;
			Array ary=Array.CreateInstance(typeof(string),hasIn.Count);
			for (int k=0;k<hasIn.Count;k++) ary.SetValue(hasIn[k],k);
			hasIn.Clear();
			for (int j=ary.GetLowerBound(0);j<=ary.GetUpperBound(0);j++)
			{
				strTemp=ary.GetValue(j).ToString();
				strTemp=strTemp.Remove(0,strTemp.IndexOf(">")+1);
				strTemp=strTemp.Replace(replacestr,"");
				strTemp=strTemp.Trim();
				hasIn.Add(i,strTemp);
				i++;
			}
			return hasIn;
		}
		public Hashtable  MatchTableTh(string strWebPageContent)
		{
			// With (?s) and a lazy body, each header cell is a separate match. MatchPat stores the
			// whole match, not the content group, so RemoveUnUsedStr strips the tags afterwards.
			string strPat = @"(?s)<th[^>]*>(?<content>.*?)</th>";
			Hashtable hasOut=MatchPat(strWebPageContent,strPat);
			hasOut=RemoveUnUsedStr(hasOut,"</th>");
			return hasOut;	
		}
		public Hashtable  MatchTableTr(string strWebPageContent)
		{
			string strPat = @"(?s)<tr[^>]*>(?<content>.*?)</tr>";
			Hashtable hasOut=MatchPat(strWebPageContent,strPat);
			hasOut=RemoveUnUsedStr(hasOut,"</tr>");
			return hasOut;	
		}
		public Hashtable  MatchTableTrTd(string strWebPageContent)
		{
			string strPat = @"(?s)<td[^>]*>(?<content>.*?)</td>";
			Hashtable hasOut=MatchPat(strWebPageContent,strPat);
			hasOut=RemoveUnUsedStr(hasOut,"</td>");
			return hasOut;	
		}
		public Hashtable  MatchLink(string strWebPageContent)
		{
			// A match runs from "<a" to the next double quote after an href opening quote; the
			// link text is not included.
			string strPat = @"\<a.+?href=['""][^>]*?\""";
			return MatchPat(strWebPageContent,strPat);	
		}
		public Hashtable  MatchLinkHttp(string strWebPageContent)
		{
			string strPat = @"\<a[^>]+?href=['""]http[^>]*?\""";
			return MatchPat(strWebPageContent,strPat);	
		}
		public Hashtable  MatchLinkLocal(string strWebPageContent)
		{
			string strPat = @"\<a[^>]+?href=['""][/][^>]*?\""";
			return MatchPat(strWebPageContent,strPat);	
		}
		public Hashtable  MatchLinkMailto(string strWebPageContent)
		{
			string strPat = @"\<a[^>]+?href=['""]mailto[^>]*?\""";
			return MatchPat(strWebPageContent,strPat);	
		}
		public Hashtable  MatchTableTrTdLinkSign(string strWebPageContent)
		{
			string strPat = @"\<a.+?href=['""](?!http\:\/\/)[^>]*?\>";
			return MatchPat(strWebPageContent,strPat);	
		}
		public Hashtable GetLinkContent(string strLinkStr)
		{
			// Matches keep the brackets: "<b>abc</b>" yields ">abc<".
			string strPat=@">\S+<";
			return MatchPat(strLinkStr,strPat);
		}
		public Hashtable GetChnContent(string strLinkStr)
		{			
			string strPat=@"[\u4e00-\u9fa5]+" ;
			return MatchPat(strLinkStr,strPat);
		}
		public Hashtable GetNumContent(string strLinkStr)
		{			
			// Each match must start with a nonzero digit, so leading zeros are dropped: "a0120"
			// yields "120".
			string strPat=@"[1-9]*[1-9][0-9]*" ;
			return MatchPat(strLinkStr,strPat);
		}
		public Hashtable GetTmCodeContent(string strLinkStr)
		{			
			// A match is "69", then a digit 0–5, then any digits: "x6931y" yields "6931".
			string strPat=@"[6][9][0-5][0-9]*" ;
			return MatchPat(strLinkStr,strPat);
		}
		private string RemoveUnUsedChar(string strIn)
		{
			strIn=strIn.Replace("\r","");
			strIn=strIn.Replace("\n","");
			strIn=strIn.Replace("\t","");
			strIn=strIn.Replace("&#xD;&#xA;","");
			strIn=strIn.Replace("&nbsp;","");
			// This is a single pass, so four spaces become two rather than one.
			strIn=strIn.Replace("  "," ");
			strIn=strIn.Replace("</br>","");
			strIn=strIn.Replace("</b>","");
			strIn=strIn.Replace("<b>","");
			return strIn;
		}
		private string RemoveUnUsedLinkMeta(string strIn)
		{
			strIn=strIn.Replace("\r","");
			strIn=strIn.Replace("\n","");
			strIn=strIn.Replace("\t","");
			strIn=strIn.Replace("&#xD;&#xA;","");
			strIn=strIn.Replace("&nbsp;","");
			// Unlike RemoveUnUsedChar, this also deletes "&amp;" outright.
			strIn=strIn.Replace("&amp;","");
			strIn=strIn.Replace("  "," ");
			strIn=strIn.Replace("</br>","");
			strIn=strIn.Replace("</b>","");
			strIn=strIn.Replace("<b>","");
			return strIn;
		}

		private Hashtable  MatchPat(string strWebPageContent,string strPat)
		{
			Hashtable hasOut=new Hashtable();
			// Matching ignores case, so "<TD>" and "<td>" are both found.
			MatchCollection matches=Regex.Matches(strWebPageContent, strPat, RegexOptions.IgnoreCase | RegexOptions.IgnorePatternWhitespace );
			int i=0;
			foreach (Match match in matches)
			{
				hasOut.Add(i,match.ToString());
				i++;
			}	
			return hasOut;		
		}
		public string GetGridValues(string strGridContent)
		{
			return "";
		}

	}
    /// <summary>
    /// Fields are public and unvalidated; OccurTime defaults to DateTime.MinValue if never set.
    /// </summary>
    public struct LogItem//日志记录的结构体
    {
        public string User;
        public string AppName;
        public string LogType;
        public string FunctionName;
        public string IP;
        public string LogInfo;
        public DateTime OccurTime;
    }
}
