/*
 * Holds plain records describing files on disk, together with typed collections of them. clsFile
 * stores the name, folder, extension, formatted and raw timestamps, size text, byte count and a
 * found flag, and clsClip adds a resolution. clsFiles and clsClips wrap CollectionBase's untyped
 * list with Add, Item and Remove overloads that cast to the element type. A record is filled
 * either from caller strings through a collection's Add, or from a FileInfo through GetFSO.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace quamenoEdit
{
	public class clsClip : clsFile
	{
		private string _Resolution;
		public string Resolution
		{
			get { return this._Resolution; }
			set { this._Resolution = value; }
		}
	}

	public class clsClips : System.Collections.CollectionBase
	{
		public clsClip Add(clsClip ValueFile)
		{
			this.InnerList.Add(ValueFile);
			return ValueFile;
		}

		/// <summary>
		/// Fills only the string fields, so the DateTime fields and Bytes stay at their defaults
		/// and Found starts false. The declared return type is clsFile, although the object is a
		/// clsClip.
		/// </summary>
		public clsFile Add(string varPath, string fileName, string created, string modified, string varSize, string ext)
		{
			var clipObj = new clsClip();
			clipObj.Path = varPath;
			clipObj.Name = fileName;
			clipObj.Created = created;
			clipObj.Modified = modified;
			clipObj.Size = varSize;
			clipObj.ext = ext;
			clipObj.Found = false;
			this.InnerList.Add(clipObj);
			return clipObj;
		}

		public clsClip Item(int Index)
		{
			return (clsClip)this.InnerList[Index];
		}

		/// <summary>
		/// The lookup goes through IndexOf, and for an object not in the list the index is -1,
		/// which makes the indexer throw ArgumentOutOfRangeException.
		/// </summary>
		public clsClip Item(clsClip fileName)
		{
			int i = this.InnerList.IndexOf(fileName);
			return (clsClip)this.InnerList[i];
		}

		/// <summary>
		/// An object that is not in the list is ignored, so removing it twice does nothing the
		/// second time.
		/// </summary>
		public void Remove(clsClip fileName)
		{
			if (this.InnerList.Contains(fileName))
			{
				this.InnerList.Remove(fileName);
			}
		}

		/// <summary>
		/// An out-of-range index throws from the indexer. Removal by value drops the first
		/// occurrence of that object, which is an earlier slot if it was added more than once.
		/// </summary>
		public void Remove(int Index)
		{
			var clip = (clsClip)this.InnerList[Index];
			if (clip != null)
			{
				this.InnerList.Remove(clip);
			}
		}
	}

	public class clsFile
	{
		private string _Name;
		public string Name
		{
			get { return this._Name; }
			set { this._Name = value; }
		}

		private string _Path;
		public string Path
		{
			get { return this._Path; }
			set { this._Path = value; }
		}

		private string _ext;
		public string ext
		{
			get { return this._ext; }
			set { this._ext = value; }
		}

		private string _Created;
		public string Created
		{
			get { return this._Created; }
			set { this._Created = value; }
		}

		private string _Modified;
		public string Modified
		{
			get { return this._Modified; }
			set { this._Modified = value; }
		}

		private string _Size;
		public string Size
		{
			get { return this._Size; }
			set { this._Size = value; }
		}

		private bool _Found;
		public bool Found
		{
			get { return this._Found; }
			set { this._Found = value; }
		}

		/// <summary>
		/// Found expressed as an integer in reverse: 0 when found, 1 when not.
		/// </summary>
		public int Valid
		{
			get { return this._Found ? 0 : 1; }
		}

		public string FullPath
		{
			get
			{
				// Joins the folder and the name with exactly one backslash: "C:\Clips" plus
				// "a.mp4" gives "C:\Clips\a.mp4", and "C:\" plus "a.mp4" gives "C:\a.mp4".
				if (this.Path.EndsWith("\\"))
				{
					return this.Path + this.Name;
				}
				else
				{
					return this.Path + "\\" + this.Name;
				}
			}
		}

		public int ModTimeCheck(DateTime dtTest)
		{
			// Returns 0 only when the time matches the stored modification time exactly; that
			// field is filled by GetFSO or by the dtModified setter.
			return dtTest == this._dtModified ? 0 : 1;
		}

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
		public long Bytes
		{
			get { return this._Bytes; }
			set { this._Bytes = value; }
		}

		/// <summary>
		/// Two spaces separate the date from the time in the Created and Modified strings.
		/// </summary>
		private string sTimeFormat = "yyyy-MM-dd  HH:mm:ss";

		/// <summary>
		/// Copies the folder, name, extension, times and length from the FileInfo and formats
		/// Created and Modified from those times. It leaves Found and Size untouched, and
		/// FileInfo.Length throws for a file that does not exist.
		/// </summary>
		public void GetFSO(System.IO.FileInfo FI)
		{
			this._Path = FI.DirectoryName;
			this.Name = FI.Name;
			this._ext = FI.Extension;
			this._dtCreated = FI.CreationTime;
			this._dtModified = FI.LastWriteTime;
			_Bytes = FI.Length;
			this._Created = Strings.Format(this._dtCreated, this.sTimeFormat);
			this._Modified = Strings.Format(this._dtModified, this.sTimeFormat);
		}

		private string _ruleXML = "";
		public string RuleXML
		{
			get { return this._ruleXML; }
			set { this._ruleXML = value; }
		}
	}

	/// <summary>
	/// Same shape as clsClips, but holding clsFile records.
	/// </summary>
	public class clsFiles : System.Collections.CollectionBase
	{
		public clsFile Add(clsFile ValueFile)
		{
			this.InnerList.Add(ValueFile);
			return ValueFile;
		}

		public clsFile Add(string varPath, string fileName, string created, string modified, string varSize, string ext)
		{
			var item = new clsFile();
			item.Path = varPath;
			item.Name = fileName;
			item.Created = created;
			item.Modified = modified;
			item.Size = varSize;
			item.ext = ext;
			item.Found = false;
			this.InnerList.Add(item);
			return item;
		}

		public clsFile Item(int Index)
		{
			return (clsFile)this.InnerList[Index];
		}

		public clsFile Item(clsFile fileName)
		{
			int i = this.InnerList.IndexOf(fileName);
			return (clsFile)this.InnerList[i];
		}

		public void Remove(clsFile fileName)
		{
			if (this.InnerList.Contains(fileName))
			{
				this.InnerList.Remove(fileName);
			}
		}

		public void Remove(int Index)
		{
			var item = (clsFile)this.InnerList[Index];
			if (item != null)
			{
				this.InnerList.Remove(item);
			}
		}
	}
}
