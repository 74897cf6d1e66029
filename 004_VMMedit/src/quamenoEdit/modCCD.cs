/*
 * Holds shared autocomplete lists for artist, album, year and a general list. The add methods
 * check Contains before adding, so a value already in a list is not added twice through them.
 */
using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace quamenoEdit
{
    internal static class modCCD
    {
        public static AutoCompleteStringCollection ccdArtist = new AutoCompleteStringCollection();

        public static AutoCompleteStringCollection ccdAlbum = new AutoCompleteStringCollection();

        public static AutoCompleteStringCollection ccdYear = new AutoCompleteStringCollection();

        public static AutoCompleteStringCollection ccd1 = new AutoCompleteStringCollection();

        public static void DictionaryAdd(string value)
        {
            if (modCCD.ccd1.Contains(value))
                return;
            modCCD.ccd1.Add(value);
        }

        public static void BuildDictionaryYear()
        {
            modCCD.ccdYear.Clear();
            // Clearing first keeps repeated calls from appending a second run. The loop fills 139
            // entries, "1900" through "2038" inclusive.
            for (int i = 1900; i <= 2038; i = checked(i + 1))
                modCCD.ccdYear.Add(i.ToString());
        }

        public static void DictionaryArtistAdd(string artist)
        {
            if (modCCD.ccdArtist.Contains(artist))
                return;
            modCCD.ccdArtist.Add(artist);
        }

        public static void DictionaryAlbumAdd(string album)
        {
            if (modCCD.ccdAlbum.Contains(album))
                return;
            modCCD.ccdAlbum.Add(album);
        }
    }
}
