/*
 * Saves an uploaded HTTP file under the web folder of the current request, provided it has a name,
 * is below a KB limit and has a listed extension. Each rejection or exception writes a browser
 * alert and returns null. The public save methods choose the stored name from a time stamp, the
 * upload's own name or a caller's name. All of them end in the three-argument SaveFile, which
 * returns the stored file's relative path.
 */
using System;
using System.Web;

namespace PCLASS_C001.pub
{
	public class clsTUpFile
	{
		public clsTUpFile()
		{
			path="\\upfiles\\";
			fileType="jpg|gif|bmp";
			sizes=200;
		}
		private string path=null;
		private string fileType=null;
		private int sizes=0;
		public string Path
		{
			set
			{
				path="\\"+value+"\\";
			}
		}
		public int Sizes
		{
			get
			{
				return sizes;
			}
			set
			{
				sizes=value;
			}
		}
		public string FileType
		{
			set
			{
				fileType=value;
			}
		}

		public string SaveFileAs(HttpPostedFile postedFile,bool creatDirectory)
		{

			// The name comes from the current time with seven fraction-of-second digits; SaveFile
			// adds the upload's extension.
			string filename = DateTime.Now.ToString("yyyyMMddHHssfffffff");

			return SaveFile(postedFile,filename,creatDirectory);
		}
		private void  message(string msg,string url)
		{
			HttpResponse h=HttpContext.Current.Response;
			h.Write("<script language=javascript>alert('"+msg+"');window.location='"+url+"'</script>");
		}
		private void  message(string msg)
		{
			HttpResponse h=HttpContext.Current.Response;
			h.Write("<script language=javascript>alert('"+msg+"');</script>");
		}
		public string SaveFile(HttpPostedFile postedFile,string strRemoteFileName,bool creatDirectory)
		{
            
			try
			{
				string filePath = null;
				string physicalFolder = null;
				string folder = path;

				//判断是否需要建目录
				if (creatDirectory)
                    folder = "\\" +DateTime.Now.ToString("yyyyMMdd") + "\\";
                physicalFolder = HttpContext.Current.Server.MapPath(".") + folder;

				string fileName=postedFile.FileName.Trim();

				if(fileName=="" || fileName==null)
				{
					message("您没有上传数据呀，是不是搞错了呀!");
					return null;
				}
				//文件扩展名
				string extension=fileName.Substring(fileName.LastIndexOf(".")+1);
				long iSize=postedFile.ContentLength ;
				string [] filetypes=fileType.Split('|');
				bool typeAllowed=false;
				// KB uses integer division: with sizes 200, 204,799 bytes gives 199 and passes,
				// while 204,800 gives 200 and is rejected.
				if (iSize/1024>=sizes)
				{
					message("上传的图片不能大于"+sizes+"KB");
					return null;
				}
				foreach(string s in filetypes)
				{
					if (string.Compare(s,extension,true)==0)
					{
						typeAllowed=true;
						break;
					}
				}
				if (!typeAllowed)
				{
					message("目前本系统支持的格式为:"+fileType);
					return null;
				}
				if (creatDirectory)
					System.IO.Directory.CreateDirectory(physicalFolder);
				System.IO.DirectoryInfo dir = new System.IO.DirectoryInfo(physicalFolder);
				if(!dir.Exists)
				{
					message("程序设置的文件存放目录不存在！");
					return null;
				}
				filePath=System.IO.Path.GetFullPath(physicalFolder+strRemoteFileName+"."+extension);
				// The resolved path must begin with the target folder's full path, so a name whose
				// parts lead outside it is refused before saving.
				if (!filePath.StartsWith(System.IO.Path.GetFullPath(physicalFolder),StringComparison.OrdinalIgnoreCase))
				{
					message("文件名不正确！");
					return null;
				}
				postedFile.SaveAs(filePath);
				filePath =folder+strRemoteFileName+"."+extension;
				filePath=filePath.Replace('\\','/');
				return filePath;
			}
			catch
			{
				message("出现未知错误！");
				return null;
			}
		}

        public string SaveFile(HttpPostedFile postedFile, bool creatDirectory)
        {
            string strRemoteFileName = System.IO.Path.GetFileNameWithoutExtension(postedFile.FileName.Trim());
        
            return SaveFile(postedFile, strRemoteFileName,  creatDirectory);
        }

        public string SavePicFile(HttpPostedFile postedFile, string strRemoteFileName, bool creatDirectory) {
            // This sets the limit and folder on the instance itself, so they stay in force for
            // later calls on it.
            Sizes = 4000;
            Path = "upfiles";

            //没给文件名的时候，以源文件名保存
            if (strRemoteFileName == string.Empty) return SaveFile(postedFile, creatDirectory);
            else return SaveFile(postedFile, strRemoteFileName, creatDirectory);
        }
	}
}
