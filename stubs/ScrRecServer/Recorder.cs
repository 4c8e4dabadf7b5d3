// Stand-in for the native screen recorder COM object (CLSID 79E2D3F4-BB89-4240-8A6E-E412C119D9F9),
// reached through libole32.so (ole32.c). Its codecs are ffmpeg's encoders, its sound devices are
// ffmpeg's generated signals, and it raises its events through one connection point.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;
using ScrRecXLib;

namespace ScrRecServer
{
    [ComVisible(true), Guid("79E2D3F4-BB89-4240-8A6E-E412C119D9F9"), ClassInterface(ClassInterfaceType.None)]
    public partial class Recorder : IFMScrRec, IConnectionPointContainer, IConnectionPoint
    {
        // Each device's inputs, each input an ffmpeg lavfi source.
        private static readonly Dictionary<string, Dictionary<string, string>> s_Devices = new Dictionary<string, Dictionary<string, string>>
        {
            { "Test Signal", new Dictionary<string, string> { { "Sine 440 Hz", "sine=frequency=440" }, { "Sine 1000 Hz", "sine=frequency=1000" } } },
            { "Silence", new Dictionary<string, string> { { "Silence", "anullsrc" } } },
        };

        private readonly SynchronizationContext m_Context = SynchronizationContext.Current ?? new SynchronizationContext();
        private readonly Dictionary<int, _IFMScrRecEvents> m_Sinks = new Dictionary<int, _IFMScrRecEvents>();
        private int m_nNextCookie = 1;
        private int m_nTraceLevel;
        private string m_strFfmpegVersion;
        private List<string> m_VideoCodecs, m_AudioCodecs;
        // Encoder options per codec name, set by ConfigureVideoCodec or the codec data.
        private readonly Dictionary<string, string> m_CodecOptions = new Dictionary<string, string>();
        private string m_strVideoCodec = "mpeg4", m_strAudioCodec = "pcm_s16le";
        private string m_strDevice = s_Devices.Keys.First(), m_strInput;

        /// <summary>Called by libole32.so: the new recorder's IUnknown.</summary>
        public static IntPtr Create()
        {
            return Marshal.GetIUnknownForObject(new Recorder());
        }

        public Recorder()
        {
            m_strInput = s_Devices[m_strDevice].Keys.First();
            LoadCodecs();
        }

        private void Log(string text)
        {
            if (m_nTraceLevel > 0)
            {
                System.Diagnostics.Trace.WriteLine("Recorder: " + text);
            }
        }

        private static string RunTool(string file, string args)
        {
            ProcessStartInfo psi = new ProcessStartInfo(file, args) { UseShellExecute = false, RedirectStandardOutput = true };
            using (Process p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                return p.ExitCode == 0 ? output : null;
            }
        }

        public string VersionString
        {
            get { return "Stand-in 1.0, ffmpeg " + m_strFfmpegVersion; }
        }

        public void SetTraceLevel(int level)
        {
            m_nTraceLevel = level;
        }

        public void SetWatermarkAddr(ulong addr)
        {
            throw new NotImplementedException();
        }

        /// <summary>The encoders that ffmpeg lists, video and audio apart, in its order.</summary>
        public void LoadCodecs()
        {
            m_strFfmpegVersion = RunTool("ffmpeg", "-hide_banner -version").Split(' ')[2].Split('-')[0];
            string[] lines = RunTool("ffmpeg", "-hide_banner -encoders").Split('\n');
            var encoders = lines.SkipWhile(l => !l.Trim().StartsWith("---")).Skip(1)
                .Select(l => l.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)).Where(f => f.Length > 1).ToList();
            m_VideoCodecs = encoders.Where(f => f[0][0] == 'V').Select(f => f[1]).ToList();
            m_AudioCodecs = encoders.Where(f => f[0][0] == 'A').Select(f => f[1]).ToList();
        }

        public void FreeCodecs()
        {
        }

        public uint VideoCodecCount
        {
            get { return (uint)m_VideoCodecs.Count; }
        }

        public uint AudioCodecCount
        {
            get { return (uint)m_AudioCodecs.Count; }
        }

        public string GetVideoCodecNameByIndex(int index)
        {
            return m_VideoCodecs[index];
        }

        public string GetAudioCodecNameByIndex(int index)
        {
            return m_AudioCodecs[index];
        }

        public int GetVideoCodecIndexByName(string name)
        {
            return m_VideoCodecs.IndexOf(name);
        }

        public int GetAudioCodecIndexByName(string name)
        {
            return m_AudioCodecs.IndexOf(name);
        }

        private static string Listed(List<string> codecs, string name)
        {
            if (!codecs.Contains(name))
            {
                throw new ArgumentException("Unknown codec: " + name);
            }
            return name;
        }

        private string Options(string codec)
        {
            string options;
            return m_CodecOptions.TryGetValue(codec, out options) ? options : "";
        }

        /// <summary>The codec's name and its encoder options, on one line.</summary>
        private string CodecData(string codec)
        {
            return (codec + " " + Options(codec)).Trim();
        }

        private string SetCodecData(List<string> codecs, string data)
        {
            string[] parts = data.Trim().Split(new[] { ' ' }, 2);
            string codec = Listed(codecs, parts[0]);
            m_CodecOptions[codec] = parts.Length > 1 ? parts[1] : "";
            return codec;
        }

        public string VideoCodecName
        {
            get { return m_strVideoCodec; }
            set { m_strVideoCodec = Listed(m_VideoCodecs, value); }
        }

        public string AudioCodecName
        {
            get { return m_strAudioCodec; }
            set { m_strAudioCodec = Listed(m_AudioCodecs, value); }
        }

        public string VideoCodecData
        {
            get { return CodecData(m_strVideoCodec); }
            set { m_strVideoCodec = SetCodecData(m_VideoCodecs, value); }
        }

        public string AudioCodecData
        {
            get { return CodecData(m_strAudioCodec); }
            set { m_strAudioCodec = SetCodecData(m_AudioCodecs, value); }
        }

        public void ConfigureAudioCodec(int index, int hWnd)
        {
            throw new NotImplementedException();
        }

        public void EnumAudioDevices()
        {
        }

        public void FreeAudioDevices()
        {
        }

        public uint AudioDeviceCount
        {
            get { return (uint)s_Devices.Count; }
        }

        public string GetAudioDeviceNameByIndex(int iDevice)
        {
            return s_Devices.Keys.ElementAt(iDevice);
        }

        public int GetAudioDeviceIndexByName(string name)
        {
            return s_Devices.Keys.ToList().IndexOf(name);
        }

        public int GetAudioInputCount(int iDevice)
        {
            return s_Devices.Values.ElementAt(iDevice).Count;
        }

        public string GetAudioInputNameByIndex(int iDevice, int iInput)
        {
            return s_Devices.Values.ElementAt(iDevice).Keys.ElementAt(iInput);
        }

        /// <summary>Selecting a device selects its first input.</summary>
        public string AudioDeviceName
        {
            get { return m_strDevice; }
            set
            {
                if (!s_Devices.ContainsKey(value))
                {
                    throw new ArgumentException("Unknown audio device: " + value);
                }
                m_strDevice = value;
                m_strInput = s_Devices[value].Keys.First();
            }
        }

        public string AudioInputName
        {
            get { return m_strInput; }
            set
            {
                if (!s_Devices[m_strDevice].ContainsKey(value))
                {
                    throw new ArgumentException("Unknown audio input: " + value);
                }
                m_strInput = value;
            }
        }

        public void Dummy()
        {
            Log("Dummy called");
        }

        // Events: every advised sink gets them on the thread that created the recorder.
        private void Raise(Action<_IFMScrRecEvents> raise)
        {
            m_Context.Post(_ =>
            {
                foreach (_IFMScrRecEvents sink in m_Sinks.Values.ToArray())
                {
                    raise(sink);
                }
            }, null);
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(_IFMScrRecEvents).GUID)
            {
                throw new COMException("No such connection point", unchecked((int)0x80040200));
            }
            ppCP = this;
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = typeof(_IFMScrRecEvents).GUID;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = m_nNextCookie++;
            m_Sinks.Add(pdwCookie, (_IFMScrRecEvents)pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
            m_Sinks.Remove(dwCookie);
        }

        public void EnumConnections(out IEnumConnections ppEnum)
        {
            throw new NotImplementedException();
        }
    }
}
