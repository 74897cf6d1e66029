/*
 * Describes one video file, plus a collection of them. Assigning FullPath on a clsVideo reads the
 * file system at once through GetFSO, which fills the folder, name, extension, times and byte
 * count, and sets Valid by whether the file exists. clsVideos follows the same typed-collection
 * pattern and adds Integrate, which appends a video only when no stored video has the same path,
 * ignoring case. Clip bounds, length, resolution, ID and Dirty are plain fields that the code here
 * never sets.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace quamenoEdit
{
	public class clsVideo
	{
		private bool _Valid = false;
		public bool Valid
		{
			get { return this._Valid; }
			set { this._Valid = value; }
		}

		private string _fullpath;

		public string FullPath
		{
			get { return this._fullpath; }
			// The path is stored before FileInfo is built, so an empty or malformed value throws
			// from the constructor with _fullpath already replaced.
			set
			{
				this._fullpath = value;
				var FI = new System.IO.FileInfo(this._fullpath);
				this.GetFSO(FI);
			}
		}

		private string _filepath;

		public string FilePath
		{
			get { return this._filepath; }
		}

		private string _filename;

		public string FileName
		{
			get { return this._filename; }
		}

		private string _fileext;

		public string FileExt
		{
			get { return this._fileext; }
		}

		private string _Created;
		private string _Modified;

		private DateTime _dtModified;
		public DateTime dtModified
		{
			get { return this._dtModified; }
			set { this._dtModified = value; }
		}

		private DateTime _dtCreated;
		public DateTime dtCreated
		{
			get { return this._dtCreated; }
			set { this._dtCreated = value; }
		}

		private long _Bytes;
		/// <summary>
		/// Picks the largest binary unit the size reaches and shows two decimals: 1536 bytes takes
		/// the KB branch as 1536 / 1024 = 1.50 KB, and 3221225472 bytes gives 3.00 GB.
		/// </summary>
		public string FileSize
		{
			get
			{
				long bytes = _Bytes;
				try
				{
					if (bytes >= 1024.0 * 1024.0 * 1024.0 * 1024.0)
						return Strings.FormatNumber(_Bytes / (1024.0 * 1024.0 * 1024.0 * 1024.0), 2) + " TB";
					else if (bytes >= Math.Pow(1024, 3) & bytes <= Math.Pow(1024, 4) - 1)
						return Strings.FormatNumber(_Bytes / Math.Pow(1024, 3), 2) + " GB";
					else if (bytes >= Math.Pow(1024, 2) & bytes <= Math.Pow(1024, 3) - 1)
						return Strings.FormatNumber(_Bytes / Math.Pow(1024, 2), 2) + " MB";
					else if (bytes >= Math.Pow(1024, 1) & bytes <= Math.Pow(1024, 2) - 1)
						return Strings.FormatNumber(_Bytes / 1024.0, 2) + " KB";
					else if (bytes >= 0 & bytes <= Math.Pow(1024, 1) - 1)
						return Strings.FormatNumber((double)_Bytes, 2) + " bytes";
					// A negative byte count matches no branch and returns an empty string.
					return "";
				}
				catch
				{
					return "";
				}

			}
		}

		public long Bytes
		{
			get { return this._Bytes; }
			set { this._Bytes = value; }
		}

		private string sTimeFormat = "yyyy-MM-dd  HH:mm:ss";

		public void GetFSO(FileInfo FI)
		{
			this._filepath = FI.DirectoryName;
			this._filename = FI.Name;
			this._fileext = FI.Extension;
			// For a missing file, Valid becomes false and Bytes becomes 0, while the dates and
			// formatted times keep any earlier values.
			if (FI.Exists)
			{
				this._Valid = true;
				this._dtCreated = FI.CreationTime;
				this._dtModified = FI.LastWriteTime;
				this._Bytes = FI.Length;
				this._Created = Strings.Format(this._dtCreated, this.sTimeFormat);
				this._Modified = Strings.Format(this._dtModified, this.sTimeFormat);
			}
			else
			{
				this._Valid = false;
				this._Bytes = 0;
			}
		}

		public string FileModified;

		private string _Size;

		/// <summary>
		/// Size is caller-supplied text and is independent of Bytes and FileSize.
		/// </summary>
		public string Size
		{
			get { return this._Size; }
			set { this._Size = value; }
		}

		public int ID;

		public string clip_start = "";
		public string clip_end = "";
		public decimal video_length;

		private string _Resolution;

		public string Resolution
		{
			get { return this._Resolution; }
			set { this._Resolution = value; }
		}

		public bool Dirty;
	}
	public class clsVideoItem
	{
		public int key;
		public int rowIndex;
		public string path;
		public string fullPath;
	}

	public class clsVideos : System.Collections.CollectionBase
	{
		public clsVideo Add(clsVideo ValueFile)
		{
			this.InnerList.Add(ValueFile);
			return ValueFile;
		}

		/// <summary>
		/// Unlike the other collections, this Add checks the disk through FullPath, then overwrites
		/// both times from the strings. Conversions.ToDate throws InvalidCastException on text it
		/// cannot parse, and a null fileName leaves only the folder path.
		/// </summary>
		public clsVideo Add(string varPath, string fileName, string created, string modified, string varSize, string ext)
		{
			var item = new clsVideo();
			item.FullPath = System.IO.Path.Combine(varPath, fileName ?? "");
			item.dtCreated = Conversions.ToDate(created);
			item.dtModified = Conversions.ToDate(modified);
			item.Size = varSize;
			this.InnerList.Add(item);
			return item;
		}

		public clsVideo Item(int Index)
		{
			return (clsVideo)this.InnerList[Index];
		}

		public clsVideo Item(clsVideo fileName)
		{
			int i = this.InnerList.IndexOf(fileName);
			return (clsVideo)this.InnerList[i];
		}

		public void Remove(clsVideo fileName)
		{
			if (this.InnerList.Contains(fileName))
			{
				this.InnerList.Remove(fileName);
			}
		}

		public void Remove(int Index)
		{
			var currentVid = (clsVideo)this.InnerList[Index];
			if (currentVid != null)
			{
				this.InnerList.Remove(currentVid);
			}
		}

		/// <summary>
		/// Returns 1 when the video is appended and 0 when it is already present; C:\V\a.MP4
		/// matches c:\v\A.mp4 because paths are compared ordinally with case ignored, exactly as
		/// stored.
		/// </summary>
		public int Integrate(clsVideo v)
		{
			string vFullpath = v.FullPath;
			bool vFound = false;
			foreach (clsVideo vid in this.InnerList)
			{
				string vidFullPath = vid.FullPath;
				if (string.Equals(vidFullPath, vFullpath, StringComparison.OrdinalIgnoreCase))
				{
					vFound = true;
					break;
				}
			}
			if (vFound)
			{
				return 0;
			}
			this.InnerList.Add(v);
			return 1;
		}
	}
}
