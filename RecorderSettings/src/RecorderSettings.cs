/*
 * Keeps screen-recorder settings, starting from the constructor's defaults, and stores them as a
 * text file of ten lines in a fixed order. SaveToFile and Trace both produce their text through
 * WriteTo. LoadFromFile reads the lines back in the same order, so WriteTo and LoadFromFile must
 * change together. Numbers and flags that share a line are separated by commas, and each flag is
 * written as 0 or 1.
 */
using System;
using System.IO;

namespace ScrRec
{
    public class RecorderSettings
    {
        public int m_nLeft;
        public int m_nTop;
        public int m_nWidth;
        public int m_nHeight;
        public string m_strVideoFile;
        public string m_strAudioDevice;
        public string m_strAudioInput;
        public uint m_nFormat;
        public bool m_bRecordSound;
        public bool m_bHighlightCursor;
        public bool m_bFollowMouse;
        public string m_strVideoCodecData;
        public string m_strAudioCodecData;
        public uint m_nFrameRate;
        public uint m_nWmvQuality;
        public bool m_bCustomProfile;
        public string m_strProfile;

        public RecorderSettings()
        {
            m_nLeft = m_nTop = 100;
            m_nWidth = 300;
            m_nHeight = 200;
            m_strVideoFile = "c:\\video.avi";
            m_strAudioDevice = "";
            m_strAudioInput = "";
            m_nFormat = 0; //Avi
            m_bRecordSound = m_bHighlightCursor = m_bFollowMouse = false;
            m_strVideoCodecData = "";
            m_strAudioCodecData = "";
            m_nFrameRate = 15;
            m_nWmvQuality = 5;
            m_bCustomProfile = false;
            m_strProfile = "";
        }

        /// <summary>
        /// If the file does not exist, this returns false before any field is changed. Otherwise it
        /// reads the lines in the order WriteTo writes them and assigns fields as it goes.
        /// </summary>
        public bool LoadFromFile(string strFile)
        {
            if (!File.Exists(strFile))
            {
                return false;
            }

            char[] cDelimiter = { ',' };
            StreamReader f = null;
            try
            {
                f = new StreamReader(strFile);

                // At end of file ReadLine returns null, so Trim throws and the catch below returns
                // false. With RemoveEmptyEntries, "100,,300,200" splits into three items, so Width
                // gets 200 and reading strArray[3] throws. "100,100,300,200" gives Left 100, Top
                // 100, Width 300 and Height 200.
                string str = f.ReadLine().Trim();
                string[] strArray = str.Split(cDelimiter, StringSplitOptions.RemoveEmptyEntries);

                m_nLeft = Convert.ToInt32(strArray[0]);
                m_nTop = Convert.ToInt32(strArray[1]);
                m_nWidth = Convert.ToInt32(strArray[2]);
                m_nHeight = Convert.ToInt32(strArray[3]);
                m_strVideoFile = f.ReadLine().Trim();
                m_strAudioDevice = f.ReadLine().Trim();
                m_strAudioInput = f.ReadLine().Trim();

                str = f.ReadLine().Trim();
                strArray = str.Split(cDelimiter, StringSplitOptions.RemoveEmptyEntries);
                // The stored format is reduced to 0 or 1, so a value of 3 in the file loads as 1.
                m_nFormat = (uint)((Convert.ToInt32(strArray[0]) == 0) ? 0 : 1);
                m_bRecordSound = (Convert.ToInt32(strArray[1]) == 0) ? false : true;
                m_bHighlightCursor = (Convert.ToInt32(strArray[2]) == 0) ? false : true;
                m_bFollowMouse = (Convert.ToInt32(strArray[3]) == 0) ? false : true;

                m_strVideoCodecData = f.ReadLine().Trim();
                m_strAudioCodecData = f.ReadLine().Trim();

                m_nFrameRate = (uint)Convert.ToInt32(f.ReadLine().Trim());

                str = f.ReadLine().Trim();
                strArray = str.Split(cDelimiter, StringSplitOptions.RemoveEmptyEntries);
                m_nWmvQuality = (uint)Convert.ToInt32(strArray[0]);
                m_bCustomProfile = (Convert.ToInt32(strArray[1]) == 0) ? false : true;
                // This line is not trimmed, so any surrounding spaces stay in the profile. If the
                // file ends before this line, ReadLine returns null and the profile becomes null
                // without an exception.
                m_strProfile = f.ReadLine();
            }
            catch (Exception)
            {
                // A short file or a value that is not a number fails here too. Fields read before
                // the error keep their new values, so the object may hold a mix of loaded and
                // earlier settings.
                return false;
            }
            finally
            {
                // Closing the reader in finally releases the file on success and on every failure
                // path.
                if (f != null)
                {
                    f.Close();
                }
            }
            return true;
        }

        /// <summary>
        /// An existing file is overwritten. Only IOException is caught, so other exceptions such as
        /// UnauthorizedAccessException reach the caller.
        /// </summary>
        public bool SaveToFile(string strFile)
        {
            try
            {
                using (StreamWriter f = new StreamWriter(strFile))
                {
                    WriteTo(f);
                }
            }
            catch (IOException)
            {
                return false;
            }
            return true;
        }

        private void WriteTo(TextWriter f)
        {
            // Each flag is written as 1 or 0 through Convert.ToInt32, which matches the "== 0"
            // tests LoadFromFile uses to read it back.
            f.WriteLine(m_nLeft + "," + m_nTop + "," + m_nWidth + "," + m_nHeight);
            f.WriteLine(m_strVideoFile);
            f.WriteLine(m_strAudioDevice);
            f.WriteLine(m_strAudioInput);
            f.WriteLine(m_nFormat + "," + Convert.ToInt32(m_bRecordSound) + "," + Convert.ToInt32(m_bHighlightCursor) + "," + Convert.ToInt32(m_bFollowMouse));
            f.WriteLine(m_strVideoCodecData);
            f.WriteLine(m_strAudioCodecData);
            f.WriteLine(m_nFrameRate);
            f.WriteLine(m_nWmvQuality + "," + Convert.ToInt32(m_bCustomProfile));
            f.WriteLine(m_strProfile);
        }

        /// <summary>
        /// Writes the settings to System.Diagnostics.Trace as SaveToFile writes them to the file.
        /// </summary>
        public void Trace()
        {
            // The StringWriter builds the same text in memory that SaveToFile sends to disk.
            StringWriter w = new StringWriter();
            WriteTo(w);
            System.Diagnostics.Trace.Write(w.ToString());
        }
    }
}
