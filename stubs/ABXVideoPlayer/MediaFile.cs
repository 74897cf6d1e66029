// Part of the ABX.VideoPlayer stand-in: reads a media file's length, picture size, frame rate,
// tracks and cover picture from its container header. It knows MP4/MOV (moov: mvhd, tkhd, mdhd,
// hdlr, stts, covr), AVI (avih, strh, dmlh) and WMV/ASF (file and stream properties); anything
// else is reported as unreadable.
using System;
using System.Drawing;
using System.IO;
using System.Text;

namespace ABX.VideoPlayer
{
    internal sealed class MediaFile
    {
        public TimeSpan Length;
        public Size VideoSize;
        public float FrameRate;
        public bool HasVideo, HasAudio;
        public byte[] Cover;

        // Null with the reason in error when the file can't be opened or its length isn't known.
        public static MediaFile Read(string path, out string error)
        {
            error = null;
            if (string.IsNullOrEmpty(path) || !File.Exists(path)) { error = "File not found: " + path; return null; }
            MediaFile m = new MediaFile();
            try
            {
                using (FileStream fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    byte[] head = new byte[16];
                    int n = ReadFull(fs, head, 16);
                    fs.Position = 0;
                    string t4 = n >= 12 ? Encoding.ASCII.GetString(head, 8, 4) : "";
                    bool ok;
                    if (n >= 12 && Encoding.ASCII.GetString(head, 0, 4) == "RIFF" && t4 == "AVI ") ok = m.ReadAvi(fs);
                    else if (n >= 16 && new Guid(head) == AsfHeader) ok = m.ReadAsf(fs);
                    else if (n >= 8 && (Encoding.ASCII.GetString(head, 4, 4) == "ftyp" || Encoding.ASCII.GetString(head, 4, 4) == "moov")) ok = m.ReadMp4(fs);
                    else { error = "Unknown media format: " + Path.GetFileName(path); return null; }
                    if (!ok || m.Length <= TimeSpan.Zero) { error = "The media length can't be read from " + Path.GetFileName(path); return null; }
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException || ex is IndexOutOfRangeException)
            {
                error = "The media file can't be read: " + ex.Message;
                return null;
            }
            return m;
        }

        private static int ReadFull(Stream s, byte[] b, int count)
        {
            int got = 0, n;
            while (got < count && (n = s.Read(b, got, count - got)) > 0) got += n;
            return got;
        }

        private static uint U32BE(byte[] b, int i) { return (uint)(b[i] << 24 | b[i + 1] << 16 | b[i + 2] << 8 | b[i + 3]); }
        private static ulong U64BE(byte[] b, int i) { return (ulong)U32BE(b, i) << 32 | U32BE(b, i + 4); }
        private static string Tag(byte[] b, int i) { return Encoding.ASCII.GetString(b, i, 4); }

        // ---- MP4 / MOV ----

        private bool ReadMp4(FileStream fs)
        {
            byte[] h = new byte[16];
            long pos = 0, len = fs.Length;
            while (pos + 8 <= len)
            {
                fs.Position = pos;
                ReadFull(fs, h, 16);
                long size = U32BE(h, 0), hdr = 8;
                if (size == 1) { size = (long)U64BE(h, 8); hdr = 16; }
                else if (size == 0) size = len - pos;
                if (size < hdr) return false;
                if (Tag(h, 4) == "moov")
                {
                    byte[] moov = new byte[size - hdr];
                    fs.Position = pos + hdr;
                    if (ReadFull(fs, moov, moov.Length) != moov.Length) return false;
                    Moov(moov);
                    return true;
                }
                pos += size;
            }
            return false;
        }

        // Calls found(type, bodyStart, bodyEnd) for each box between start and end.
        private static void Boxes(byte[] b, int start, int end, Action<string, int, int> found)
        {
            int p = start;
            while (p + 8 <= end)
            {
                long size = U32BE(b, p), hdr = 8;
                if (size == 1 && p + 16 <= end) { size = (long)U64BE(b, p + 8); hdr = 16; }
                else if (size == 0) size = end - p;
                if (size < hdr || p + size > end) return;
                found(Tag(b, p + 4), p + (int)hdr, p + (int)size);
                p += (int)size;
            }
        }

        private void Moov(byte[] b)
        {
            Boxes(b, 0, b.Length, (type, s, e) =>
            {
                if (type == "mvhd")
                {
                    bool v1 = b[s] == 1;
                    uint scale = U32BE(b, s + (v1 ? 20 : 12));
                    ulong dur = v1 ? U64BE(b, s + 24) : U32BE(b, s + 16);
                    if (scale > 0) Length = TimeSpan.FromTicks((long)(dur * 10000000.0 / scale));
                }
                else if (type == "trak") Trak(b, s, e);
                else if (type == "udta") Boxes(b, s, e, (t2, s2, e2) =>
                {
                    // meta is a full box: four bytes of version and flags come before its children.
                    if (t2 == "meta") Boxes(b, s2 + 4, e2, (t3, s3, e3) =>
                    {
                        if (t3 == "ilst") Boxes(b, s3, e3, (t4, s4, e4) =>
                        {
                            if (t4 == "covr") Boxes(b, s4, e4, (t5, s5, e5) =>
                            {
                                // data: four bytes of type and four of locale, then the picture.
                                if (t5 == "data" && Cover == null && e5 - s5 > 8)
                                {
                                    Cover = new byte[e5 - s5 - 8];
                                    Buffer.BlockCopy(b, s5 + 8, Cover, 0, Cover.Length);
                                }
                            });
                        });
                    });
                });
            });
        }

        private void Trak(byte[] b, int start, int end)
        {
            string handler = null;
            Size size = Size.Empty;
            double seconds = 0;
            long samples = 0;
            Action<string, int, int> walk = null;
            walk = (type, s, e) =>
            {
                switch (type)
                {
                    case "tkhd":
                        int w = s + (b[s] == 1 ? 88 : 76);
                        if (w + 8 <= e) size = new Size((int)(U32BE(b, w) >> 16), (int)(U32BE(b, w + 4) >> 16));
                        break;
                    case "mdhd":
                        bool v1 = b[s] == 1;
                        uint scale = U32BE(b, s + (v1 ? 20 : 12));
                        ulong dur = v1 ? U64BE(b, s + 24) : U32BE(b, s + 16);
                        if (scale > 0) seconds = (double)dur / scale;
                        break;
                    case "hdlr":
                        handler = Tag(b, s + 8);
                        break;
                    case "stts":
                        uint count = U32BE(b, s + 4);
                        for (uint i = 0; i < count && s + 16 + i * 8 <= e; i++) samples += U32BE(b, s + 8 + (int)i * 8);
                        break;
                    case "mdia":
                    case "minf":
                    case "stbl":
                        Boxes(b, s, e, walk);
                        break;
                }
            };
            Boxes(b, start, end, walk);
            if (handler == "vide")
            {
                HasVideo = true;
                if (VideoSize.IsEmpty) VideoSize = size;
                if (FrameRate == 0 && seconds > 0 && samples > 0) FrameRate = (float)(samples / seconds);
            }
            else if (handler == "soun") HasAudio = true;
        }

        // ---- AVI ----

        private bool ReadAvi(FileStream fs)
        {
            // RIFF 'AVI ' then LIST 'hdrl', which holds avih and the stream headers.
            byte[] h = new byte[12];
            fs.Position = 12;
            if (ReadFull(fs, h, 12) != 12 || Tag(h, 0) != "LIST" || Tag(h, 8) != "hdrl") return false;
            int size = (int)BitConverter.ToUInt32(h, 4) - 4;
            if (size <= 0 || size > 16 << 20) return false;
            byte[] b = new byte[size];
            size = ReadFull(fs, b, size);

            uint usPerFrame = 0, frames = 0, odmlFrames = 0;
            Action<int, int> chunks = null;
            chunks = (start, end) =>
            {
                int p = start;
                while (p + 8 <= end)
                {
                    string id = Tag(b, p);
                    int len = (int)BitConverter.ToUInt32(b, p + 4);
                    int body = p + 8;
                    if (len < 0 || body + len > end) return;
                    if (id == "LIST" && len >= 4) chunks(body + 4, body + len);
                    else if (id == "avih" && len >= 40)
                    {
                        usPerFrame = BitConverter.ToUInt32(b, body);
                        frames = BitConverter.ToUInt32(b, body + 16);
                        VideoSize = new Size((int)BitConverter.ToUInt32(b, body + 32), (int)BitConverter.ToUInt32(b, body + 36));
                    }
                    else if (id == "strh" && len >= 4)
                    {
                        string kind = Tag(b, body);
                        if (kind == "vids") HasVideo = true;
                        else if (kind == "auds") HasAudio = true;
                    }
                    // OpenDML files past 1 GB count all their frames here.
                    else if (id == "dmlh" && len >= 4) odmlFrames = BitConverter.ToUInt32(b, body);
                    p = body + len + (len & 1);
                }
            };
            chunks(0, size);
            if (odmlFrames > frames) frames = odmlFrames;
            if (usPerFrame == 0 || frames == 0) return false;
            Length = TimeSpan.FromTicks((long)frames * usPerFrame * 10);
            FrameRate = (float)(1000000.0 / usPerFrame);
            if (!HasVideo) VideoSize = Size.Empty;
            return true;
        }

        // ---- WMV / ASF ----

        private static readonly Guid AsfHeader = new Guid("75B22630-668E-11CF-A6D9-00AA0062CE6C");
        private static readonly Guid AsfFileProperties = new Guid("8CABDCA1-A947-11CF-8EE4-00C00C205365");
        private static readonly Guid AsfStreamProperties = new Guid("B7DC0791-A9B7-11CF-8EE6-00C00C205365");
        private static readonly Guid AsfHeaderExtension = new Guid("5FBF03B5-A92E-11CF-8EE3-00C00C205365");
        private static readonly Guid AsfExtendedStreamProperties = new Guid("14E6A5CB-C672-4332-8399-A96952065B5A");
        private static readonly Guid AsfVideoMedia = new Guid("BC19EFC0-5B4D-11CF-A8FD-00805F5C442B");
        private static readonly Guid AsfAudioMedia = new Guid("F8699E40-5B4D-11CF-A8FD-00805F5C442B");

        private static Guid GuidAt(byte[] b, int i)
        {
            byte[] g = new byte[16];
            Buffer.BlockCopy(b, i, g, 0, 16);
            return new Guid(g);
        }

        private bool ReadAsf(FileStream fs)
        {
            byte[] h = new byte[30];
            if (ReadFull(fs, h, 30) != 30) return false;
            long size = BitConverter.ToInt64(h, 16);
            if (size <= 30 || size > 64 << 20) return false;
            byte[] b = new byte[size];
            fs.Position = 0;
            int end = ReadFull(fs, b, (int)size);
            bool found = false;
            Action<int, int> objects = null;
            objects = (start, stop) =>
            {
                int p = start;
                while (p + 24 <= stop)
                {
                    Guid id = GuidAt(b, p);
                    long len = BitConverter.ToInt64(b, p + 16);
                    if (len < 24 || p + len > stop) return;
                    if (id == AsfFileProperties && len >= 104)
                    {
                        long play = BitConverter.ToInt64(b, p + 64);
                        long preroll = BitConverter.ToInt64(b, p + 80);
                        uint flags = BitConverter.ToUInt32(b, p + 88);
                        // A broadcast file (flag 1) gives no duration.
                        if ((flags & 1) == 0)
                        {
                            Length = TimeSpan.FromTicks(play - preroll * 10000);
                            found = true;
                        }
                    }
                    else if (id == AsfStreamProperties && len >= 78)
                    {
                        Guid kind = GuidAt(b, p + 24);
                        if (kind == AsfVideoMedia && len >= 86)
                        {
                            HasVideo = true;
                            if (VideoSize.IsEmpty) VideoSize = new Size(BitConverter.ToInt32(b, p + 78), BitConverter.ToInt32(b, p + 82));
                        }
                        else if (kind == AsfAudioMedia) HasAudio = true;
                    }
                    else if (id == AsfHeaderExtension && len >= 46)
                        objects(p + 46, p + (int)len);
                    else if (id == AsfExtendedStreamProperties && len >= 84 && FrameRate == 0)
                    {
                        // Average time per frame, in 100 ns units; audio streams give 0.
                        long perFrame = BitConverter.ToInt64(b, p + 76);
                        if (perFrame > 0) FrameRate = (float)(10000000.0 / perFrame);
                    }
                    p += (int)len;
                }
            };
            objects(30, end);
            return found;
        }
    }
}
