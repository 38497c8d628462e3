using System;
using System.Text;
using System.Collections.Generic;

namespace PCLASS_C001.pub
{
	/// <summary>
	/// 汉字处理: the pinyin initials (商品简码) of a goods name.
	/// </summary>
	public class clsTChn
	{
		public clsTChn()
		{
		}

		// GB2312 编码. Under Mono it comes from the I18N.CJK assembly (Debian: libmono-i18n-cjk4.0-cil).
		private static readonly Encoding gb2312 = Encoding.GetEncoding("gb2312");

		// GB2312 level-1 characters (0xB0A1-0xD7F9) are sorted by pinyin: the code where each initial begins.
		private static readonly int[] areaStart = {
			0xB0A1, 0xB0C5, 0xB2C1, 0xB4EE, 0xB6EA, 0xB7A2, 0xB8C1, 0xB9FE, 0xBBF7, 0xBFA6, 0xC0AC, 0xC2E8,
			0xC4C3, 0xC5B6, 0xC5BE, 0xC6DA, 0xC8BB, 0xC8F6, 0xCBFA, 0xCDDA, 0xCEF4, 0xD1B9, 0xD4D1 };
		private const string areaLetter = "ABCDEFGHJKLMNOPQRSTWXYZ";
		private const int areaEnd = 0xD7F9;

		// Level-2 characters (0xD8A1-0xF7FE) are sorted by radical, not by pinyin: only these, common in goods
		// names (fruit, vegetables, fish, snacks), are known; any other level-2 character is left out.
		private static readonly string[] level2 = {
			"A鹌", "B饽煲粑荸鲅鳊", "C糍豉鲳鹑", "F麸馥", "G枸橄鳜鲑", "H馄蚝茴", "J豇鲫腱荠蕨茭",
			"L喱鲈榄鲢醪藜蛎鲮", "M莓猕鳗馍焖茗茉沐咪", "N馕腩", "P枇杷", "Q琪杞芡荞琦", "S鳝荽", "T饨沱",
			"W莴喔", "X鳕蚬籼苋", "Y饴柚薏芫鳙腌", "Z粽肫" };
		private static readonly Dictionary<char, char> level2Letter = BuildLevel2();

		private static Dictionary<char, char> BuildLevel2()
		{
			Dictionary<char, char> d = new Dictionary<char, char>();
			foreach (string s in level2)
			{
				for (int i = 1; i < s.Length; i++)
				{
					d[s[i]] = s[0];
				}
			}
			return d;
		}

		/// <summary>
		/// The pinyin initials, upper case, of strIn: 可口可乐 gives KKKL. ASCII letters and digits (and their
		/// full-width forms) pass through, letters upper-cased. Spaces, punctuation and characters whose
		/// initial is not known (GB2312 level-2 characters outside a small table, characters outside
		/// GB2312) are left out. Nothing or "" gives "".
		/// </summary>
		public static string GetPyAbbr(string strIn)
		{
			if (strIn == null)
			{
				return "";
			}
			StringBuilder sb = new StringBuilder(strIn.Length);
			foreach (char c0 in strIn)
			{
				char c = c0;
				if (c >= '\uFF01' && c <= '\uFF5E')
				{
					c = (char)(c - 0xFEE0);    // 全角 → 半角
				}
				if ((c >= '0' && c <= '9') || (c >= 'A' && c <= 'Z'))
				{
					sb.Append(c);
				}
				else if (c >= 'a' && c <= 'z')
				{
					sb.Append(char.ToUpperInvariant(c));
				}
				else if (c > '\u007F')
				{
					char letter = GetInitial(c);
					if (letter != '\0')
					{
						sb.Append(letter);
					}
				}
			}
			return sb.ToString();
		}

		// The initial of one Chinese character, or '\0' when it is not known.
		private static char GetInitial(char c)
		{
			char letter;
			if (level2Letter.TryGetValue(c, out letter))
			{
				return letter;
			}
			byte[] b = gb2312.GetBytes(new char[] { c });
			if (b.Length != 2 || b[1] < 0xA1)    // Mono's gb2312 is GBK: its extra characters have trail bytes below 0xA1
			{
				return '\0';
			}
			int code = (b[0] << 8) | b[1];
			if (code < areaStart[0] || code > areaEnd)
			{
				return '\0';
			}
			int i = areaStart.Length - 1;
			while (code < areaStart[i])
			{
				i--;
			}
			return areaLetter[i];
		}
	}
}
