using System;
using System.IO;
using SharpCompress.Archives;
using SharpCompress.Archives.Rar;
using SharpCompress.Common;

namespace PCLASS_C001.pub
{
	/// <summary>
	/// 解压 RAR 文件, by SharpCompress. Paths may be written with '\' (as the callers build them); an empty
	/// folder means the current directory. Files in the archive overwrite files of the same name.
	/// </summary>
	public class clsTRar
	{
		public clsTRar()
		{
		}

		/// <summary>
		/// Extracts strRarName, found in the folder strRarPath, into the folder strDestPath:
		/// UnRAR("", "DownData.rar", "") extracts DownData.rar of the current directory into it.
		/// True when every file was extracted; false (never an exception) otherwise.
		/// </summary>
		public bool UnRAR(string strRarPath, string strRarName, string strDestPath)
		{
			return Extract(Path.Combine(ToLocalPath(strRarPath), ToLocalPath(strRarName)), strDestPath);
		}

		/// <summary>
		/// Extracts the archive strArcFile (a full path, as "&lt;app&gt;\ydsale.rar") into the folder strDestPath
		/// (as "&lt;app&gt;\"). True when every file was extracted; false (never an exception) otherwise.
		/// </summary>
		public bool UnRARSpaceFile(string strArcFile, string strDestPath)
		{
			return Extract(ToLocalPath(strArcFile), strDestPath);
		}

		private static bool Extract(string strArcFile, string strDestPath)
		{
			try
			{
				string dest = ToLocalPath(strDestPath);
				if (dest == "")
				{
					dest = Directory.GetCurrentDirectory();
				}
				Directory.CreateDirectory(dest);
				ExtractionOptions options = new ExtractionOptions();
				options.ExtractFullPath = true;
				options.Overwrite = true;
				using (RarArchive arc = RarArchive.Open(strArcFile))
				{
					foreach (RarArchiveEntry entry in arc.Entries)
					{
						if (!entry.IsDirectory)
						{
							entry.WriteToDirectory(dest, options);
						}
					}
				}
				return true;
			}
			catch (Exception)
			{
				return false;
			}
		}

		// '\' separates folders only on Windows; elsewhere it becomes the local separator.
		private static string ToLocalPath(string strPath)
		{
			if (strPath == null)
			{
				return "";
			}
			if (Path.DirectorySeparatorChar != '\\')
			{
				strPath = strPath.Replace('\\', Path.DirectorySeparatorChar);
			}
			return strPath;
		}
	}
}
