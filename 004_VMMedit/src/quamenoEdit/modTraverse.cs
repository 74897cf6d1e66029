/*
 * Counts the files and folders under a directory tree by recursion, adding to the shared static
 * counters f_count and d_count, which this code never resets. Setting First before a walk makes
 * the starting folder count once. A failure to open or list a folder is logged and that branch is
 * skipped.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace quamenoEdit
{
	internal static class modTraverse
	{
		public static bool First;

		public static int f_count;

		public static int d_count;

		public static void Traverse(string path)
		{
			// Dropping the first character ignores the drive letter, so D:\RECYCLER is skipped on
			// any drive. The match is exact and case-sensitive, and it runs before a trailing
			// backslash is appended.
			if (path.Substring(1).Equals(":\\RECYCLER") | path.Substring(1).Equals(":\\System Volume Information") | path.Substring(1).Equals(":\\$RECYCLE.BIN"))
			{
				return;
			}
			if (!path.EndsWith("\\"))
			{
				// Add a "\"
				path += "\\";
			}
			DirectoryInfo dirinfo;
			try
			{
				dirinfo = new DirectoryInfo(path);
			}
			catch (Exception ex)
			{
				modCommon.LogError(ex, "clsTraverseAll: DirectoryInfo");
				return;
			}
			try
			{
				if (First)
				{
					First = false;
					d_count += 1;
				}
				FileInfo[] files;
				try
				{
					files = dirinfo.GetFiles();
				}
				catch (Exception ex)
				{
					modCommon.LogError(ex, "clsTraverseAll: GetFiles");
					return;
				}
				foreach (FileInfo file in files)
				{
					f_count += 1;
				}
				DirectoryInfo[] subDirs;
				try
				{
					subDirs = dirinfo.GetDirectories();
				}
				catch (Exception ex)
				{
					modCommon.LogError(ex, "clsTraverseAll: GetDirectories");
					return;
				}
				foreach (DirectoryInfo dir in subDirs)
				{
					// call recursive procedure again!
					d_count += 1;
					Traverse(dir.FullName);
				}
			}
			catch (Exception ex)
			{
				modCommon.LogError(ex, "clsTraverseAll: Traverse Loop");
			}
		}
	}
}
