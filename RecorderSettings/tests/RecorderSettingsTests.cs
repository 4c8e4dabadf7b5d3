using System;
using System.IO;
using Xunit;

namespace ScrRec.Tests
{
    public class RecorderSettingsTests : IDisposable
    {
        private readonly string m_strDir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

        public RecorderSettingsTests()
        {
            Directory.CreateDirectory(m_strDir);
        }

        public void Dispose()
        {
            Directory.Delete(m_strDir, true);
        }

        private string File(string name, params string[] lines)
        {
            string path = Path.Combine(m_strDir, name);
            if (lines.Length > 0)
            {
                System.IO.File.WriteAllLines(path, lines);
            }
            return path;
        }

        [Fact]
        public void SavedFileLoadsBackFieldForField()
        {
            RecorderSettings s = new RecorderSettings
            {
                m_nLeft = 1, m_nTop = 2, m_nWidth = 640, m_nHeight = 480,
                m_strVideoFile = "/tmp/clip.wmv", m_strAudioDevice = "Test Signal", m_strAudioInput = "Sine 440 Hz",
                m_nFormat = 1, m_bRecordSound = true, m_bHighlightCursor = true, m_bFollowMouse = true,
                m_strVideoCodecData = "mpeg4 -q:v 4", m_strAudioCodecData = "pcm_s16le", m_nFrameRate = 25,
                m_nWmvQuality = 9, m_bCustomProfile = true, m_strProfile = " /tmp/a.prx ",
            };
            string path = File("data.txt");
            Assert.True(s.SaveToFile(path));

            RecorderSettings r = new RecorderSettings();
            Assert.True(r.LoadFromFile(path));
            foreach (var field in typeof(RecorderSettings).GetFields())
            {
                Assert.Equal(field.GetValue(s), field.GetValue(r));
            }
        }

        [Fact]
        public void MissingFileReturnsFalseAndChangesNothing()
        {
            RecorderSettings r = new RecorderSettings();
            r.m_nLeft = -5;
            Assert.False(r.LoadFromFile(File("none.txt")));
            Assert.Equal(-5, r.m_nLeft);
            Assert.Equal(300, r.m_nWidth);
            Assert.Equal("c:\\video.avi", r.m_strVideoFile);
        }

        [Fact]
        public void LinesAreReadByTheirRules()
        {
            // A nonzero format loads as WMV, and empty entries are dropped before the index.
            RecorderSettings r = new RecorderSettings();
            Assert.True(r.LoadFromFile(File("a.txt", "1,,2,3,4", "v.avi", "d", "i", "7,0,1,0", "", "", "-1", "3,0", "p")));
            Assert.Equal(new[] { 1, 2, 3, 4 }, new[] { r.m_nLeft, r.m_nTop, r.m_nWidth, r.m_nHeight });
            Assert.Equal(1u, r.m_nFormat);
            Assert.True(r.m_bHighlightCursor);
            Assert.Equal(uint.MaxValue, r.m_nFrameRate);

            // A value that is not a number, a line with too few values and a short file fail the load.
            Assert.False(new RecorderSettings().LoadFromFile(File("b.txt", "x,1,2,3")));
            Assert.False(new RecorderSettings().LoadFromFile(File("c.txt", "1,2,3")));
            Assert.False(new RecorderSettings().LoadFromFile(File("d.txt", "1,2,3,4", "v.avi")));
        }
    }
}
