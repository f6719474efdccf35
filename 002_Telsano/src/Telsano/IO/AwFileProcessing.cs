/*
 * Static file helpers that turn most I/O failures into return values: "" for text, null for bytes,
 * and false for writes, moves, copies and deletes. Where a source file must exist, its absence is
 * reported the same way before any I/O is tried. Past that check, the read, write, move, copy and
 * delete methods call GC.Collect followed by GC.WaitForPendingFinalizers before returning, so
 * finalizers of objects dropped by the call have run by then. GetLastWriteTime and GetSize catch
 * nothing and let exceptions reach the caller. The two Convert methods only build strings, and
 * ConvertToUniquePath checks for existing files without creating any.
 */
using System;
using System.IO;
using System.Text;

namespace Telsano.IO
{
	/// <summary>
	/// 各種ファイル操作を提供します。
	/// </summary>
	public class AwFileProcessing
	{
		/// <summary>
		/// ファイルを読み込みます。
		/// </summary>
		/// <param name="path">読み込んだファイルのパスを指定します。</param>
		/// <param name="enc">文字エンコードを System.Text.Encoding の形式で指定します。</param>
		public static string ReadText(string path, Encoding enc)
		{
			if(!File.Exists(path))
			{
				return "";
			}
			string wStr		= "";
			// The reader is opened outside the try, so an error opening the file propagates; only
			// a failed read yields "".
			StreamReader sr	= new StreamReader(path, enc);
			try
			{
				wStr	= sr.ReadToEnd();
				sr.Close();
			}
			catch {}
			sr	= null;
			GC.Collect();
			GC.WaitForPendingFinalizers();
			
			return wStr;
		}

		/// <summary>
		/// バイトデータを読み込みます。
		/// </summary>
		/// <param name="path">読み込んだファイルのパスを指定します。</param>
		public static byte[] ReadBytes(string path)
		{
			byte[] wBytes		= null;
			if(!File.Exists(path))
			{
				return null;
			}
			
			FileStream fs	= null;
			try
			{
				fs				= File.OpenRead(path);
				// The buffer is sized from the file length at open time, so an empty file gives a
				// zero-length array rather than null.
				int numBytesToRead	= (int)fs.Length;
				wBytes				= new byte[numBytesToRead];
				fs.Read(wBytes,0,numBytesToRead);
				fs.Close();
			}
			catch
			{
				if (fs != null) fs.Close();
				// Any failure discards the partial buffer and returns null, the same result as a
				// missing file.
				wBytes				= null;
			}
			GC.Collect();
			GC.WaitForPendingFinalizers();
			
			return wBytes;
		}
    
		/// <summary>
		/// 文字列を書き込みます。
		/// </summary>
		/// <param name="path">書込んだファイルのパスを指定します。</param>
		/// <param name="enc">文字エンコードを System.Text.Encoding の形式で指定します。</param>
		/// <param name="text">書込む文字列を指定します。</param>
		public static bool WriteText(string path, Encoding enc, string text)
		{
			bool result	= true;
			StreamWriter sw	= null;
			try
			{
				// false overwrites an existing file instead of appending, and the encoding may
				// write a preamble such as a byte-order mark first.
				sw	= new StreamWriter(path, false, enc);
				sw.Write(text);
				sw.Close();
			}
			catch
			{
				result	= false;
			}
			sw	= null;
			GC.Collect();
			GC.WaitForPendingFinalizers();
			
			return result;
		}

		/// <summary>
		/// バイトデータを書き込みます。
		/// </summary>
		/// <param name="path">書込んだファイルのパスを指定します。</param>
		/// <param name="bytes">書込むバイト配列を指定します。</param>
		public static bool WriteBytes(string path, byte[] bytes)
		{
			bool result			= true;
			FileStream fs		= null;
			try
			{
				// File.Create truncates an existing file, so a null array leaves an empty file and
				// still returns true.
				fs				= File.Create(path);
				if(bytes != null)
				{
					fs.Write(bytes, 0, bytes.Length);
				}
				fs.Close();
			}
			catch
			{
				if (fs != null) fs.Close();
				result	= false;
			}
			GC.Collect();
			GC.WaitForPendingFinalizers();
			
			return result;
		}

		/// <summary>
		/// ファイルを移動します。
		/// </summary>
		/// <param name="srcPath">移動元のパスを指定します。</param>
		/// <param name="dstPath">移動先のパスを指定します。</param>
		public static bool Move(string srcPath, string dstPath)
		{
			if(!File.Exists(srcPath))
			{
				return false;
			}
			
			bool result	= true;
			try
			{
				// File.Move fails when dstPath already exists, and that returns false here.
				File.Move(srcPath, dstPath);
			}
			catch
			{
				result	= false;
			}
			GC.Collect();
			GC.WaitForPendingFinalizers();
			
			return result;
		}

		/// <summary>
		/// ファイルをコピーします。
		/// </summary>
		/// <param name="srcPath">コピー元のパスを指定します。</param>
		/// <param name="dstPath">コピー先のパスを指定します。</param>
		public static bool Copy(string srcPath, string dstPath)
		{
			if(!File.Exists(srcPath))
			{
				return false;
			}
			
			bool result		= true;
			try
			{
				// true lets the copy replace an existing destination.
				File.Copy(srcPath, dstPath, true);
			}
			catch
			{
				result		= false;
			}
			GC.Collect();
			GC.WaitForPendingFinalizers();
			
			return result;
		}
    
		/// <summary>
		/// ファイルを削除します。
		/// </summary>
		/// <param name="path">削除するファイルのパスを指定します。</param>
		public static bool Delete(string path)
		{
			if(!File.Exists(path))
			{
				return false;
			}
			
			bool result		= true;
			try
			{
				File.Delete(path);
			}
			catch
			{
				result		= false;
			}
			GC.Collect();
			GC.WaitForPendingFinalizers();
			
			return result;
		}
    
		/// <summary>
		/// ファイルが最後に書き込まれた日時を取得します。
		/// </summary>
		/// <param name="path">取得するファイルのパスを指定します。</param>
		public static DateTime GetLastWriteTime(string path)
		{
			// Nothing is caught here, unlike the methods above.
			return File.GetLastWriteTime(path);
		}

		/// <summary>
		/// ファイルのバイト数を取得します。
		/// </summary>
		/// <param name="path">取得するファイルのパスを指定します。</param>
		public static long GetSize(string path)
		{
			FileInfo wFileInfo = new FileInfo(path);
			// Length throws for a missing file, and nothing is caught.
			return wFileInfo.Length;
		}

		/// <summary>
		/// ファイル名として使用不可能な文字などを取り除きます
		/// </summary>
		/// <param name="srcFileName">処理ファイル名を指定します。パスの含まれている文字列、拡張子は含むことも含まないことも可能です。</param>
		public static string ConvertToAllowedFileName(string srcFileName)
		{
			string dstFileName	= ""; 

			// Control characters become underscores one at a time, keeping the length; a tab in
			// "a\tb" gives "a_b".
			for (int i=0; i<srcFileName.Length; i++)
			{
				string ch	= srcFileName.Substring(i, 1); 
				if (Char.IsControl(ch, 0))
				{
					dstFileName	+= "_";
				}
				else
				{
					dstFileName += ch;
				}
			}

			// The listed characters are replaced next, so "dir/a:b?.txt" becomes "dir_a_b_.txt"
			// and a full path collapses into a single name.
			dstFileName		= dstFileName.Replace("\\", "_");
			dstFileName		= dstFileName.Replace("/", "_");
			dstFileName		= dstFileName.Replace(":", "_");
			dstFileName		= dstFileName.Replace(",", "_");
			dstFileName		= dstFileName.Replace(";", "_");
			dstFileName		= dstFileName.Replace("*", "_");
			dstFileName		= dstFileName.Replace("?", "_");
			dstFileName		= dstFileName.Replace("\"", "_");
			dstFileName		= dstFileName.Replace("<", "_");
			dstFileName		= dstFileName.Replace(">", "_");
			dstFileName		= dstFileName.Replace("|", "_");

			// Trimming comes after the replacements, and a name that then starts with a dot gets
			// an underscore in front, so " .cfg" becomes "_.cfg"; an empty input returns an empty
			// string.
			dstFileName		= dstFileName.Trim();
			if (dstFileName.StartsWith(".")) dstFileName = "_" + dstFileName;

			return dstFileName;
		}

		/// <summary>
		/// 指定したパスの末尾に(1)などを付加して、未使用のパスに変換します。
		/// </summary>
		/// <param name="srcPath">変換元のパスを指定します。</param>
		public static string ConvertToUniquePath(string srcPath)
		{

				string dirPath		= Path.GetDirectoryName(srcPath);
				string fileName		= Path.GetFileNameWithoutExtension(srcPath);
				string extend		= Path.GetExtension(srcPath);

				// The extension is held apart so that the counter goes before it.
				string uniqueDstPath= Path.Combine(dirPath, fileName);

				if (File.Exists(uniqueDstPath + extend))
				{
					// With C:\d\a.txt and C:\d\a(1).txt both present, the loop stops at
					// C:\d\a(2).txt. A path that does not exist is returned rebuilt from its parts
					// without a counter.
					int counter = 1;
					uniqueDstPath		= Path.Combine(dirPath, fileName) + "(1)";
					while(File.Exists(uniqueDstPath + extend))
					{
						counter++;
						uniqueDstPath	= Path.Combine(dirPath, fileName) + "(" + counter.ToString() + ")";
					}
				}

				return uniqueDstPath + extend;
		}
	}
}
