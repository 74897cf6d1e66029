/*
 * Declares one enumeration that gives each named field a fixed integer key, starting at 0 for
 * UserField.
 */
namespace VMMSHOW
{
	internal static class modAMPS4
	{
		#region Enumarations
		/// <summary>
		/// Every member has an explicit value, so reordering the members leaves each number
		/// unchanged.
		/// </summary>
		public enum FieldKeyValue
		{
			UserField = 0,
			Title = 1,
			FileName = 2,
			FilePath = 3,
			FileExtension = 4,
			FullPath = 5,
			Length = 6,
			LastPlayed = 7,
			Type = 8,
			ShowForGroup = 9,
			FlagMark = 10,
			SpeedAdjustment = 11,
			PitchAdjustment = 12,
			VolumeAdjustment = 13,
			Valid = 14,
			DisplayTitle = 15,
			Notes = 16,
			Lyrics = 17,
			TypeID = 18,
			ID = 19,
			FileModified = 20,
			TitleHEB = 21,
			DisplayTitle2 = 22,
			SongLastPlayed = 23,
			NotesHEB = 24,
			LyricsHEB = 25,
			SongAdded = 26,
			LastFlagged = 27,
			SongChanged = 28,
			LastMarked = 29,
			TotalPlays = 30,
			ID3Title = 31,
			ID3Artist = 32,
			ID3Genre = 33,
			ID3Year = 34,
			ID3Comment = 35,
			ID3Album = 36,
			Categories = 37,
			quameno_Display = 38,
			quameno_DisplayH = 39,
			/// <summary>
			/// Numbering jumps from 39 to 43 here, so casting 40, 41 or 42 to this type gives an
			/// unnamed value.
			/// </summary>
			TypeHebrew = 43,

		}
		#endregion Enumarations
	}
}
