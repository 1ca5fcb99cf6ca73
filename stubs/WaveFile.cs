// Reading and writing the RIFF wave files that the control stand-ins record, play and describe.
using System;
using System.IO;
using System.Text;

namespace AudioStubs
{
    /// <summary>
    /// The format and data of a wave file, read one stretch at a time.
    /// </summary>
    public sealed class WaveReader : IDisposable
    {
        public readonly PcmFormat Format = new PcmFormat();
        public readonly long DataLength;
        private readonly FileStream stream;
        private long left;

        private WaveReader(string path)
        {
            stream = File.OpenRead(path);
            try
            {
                BinaryReader reader = new BinaryReader(stream);
                if (Tag(reader) != "RIFF" || reader.ReadUInt32() < 4 || Tag(reader) != "WAVE")
                {
                    throw new InvalidDataException();
                }
                bool fmt = false;
                for (string id = Tag(reader); ; id = Tag(reader))
                {
                    long size = reader.ReadUInt32(), next = stream.Position + size + size % 2;
                    if (id == "fmt ")
                    {
                        Format.wFormatTag = reader.ReadInt16();
                        Format.nChannels = reader.ReadInt16();
                        Format.nSamplesPerSec = reader.ReadInt32();
                        Format.nAvgBytesPerSec = reader.ReadInt32();
                        Format.nBlockAlign = reader.ReadInt16();
                        Format.wBitsPerSample = reader.ReadInt16();
                        Format.cbSize = size >= 18 ? reader.ReadInt16() : (short)0;
                        fmt = true;
                    }
                    else if (id == "data" && fmt)
                    {
                        DataLength = left = Math.Min(size, stream.Length - stream.Position);
                        break;
                    }
                    stream.Position = next;
                }
            }
            catch
            {
                stream.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Opens a wave file: 0, or the file error code where it can't be opened or read.
        /// </summary>
        public static int Open(string path, out WaveReader reader)
        {
            try
            {
                reader = new WaveReader(path);
                return SoundDevices.Success;
            }
            catch (Exception)
            {
                reader = null;
                return SoundDevices.FileError;
            }
        }

        private static string Tag(BinaryReader reader)
        {
            return Encoding.ASCII.GetString(reader.ReadBytes(4));
        }

        public int Read(byte[] buffer, int offset, int count)
        {
            int read = stream.Read(buffer, offset, (int)Math.Min(count, left));
            left -= read;
            return read;
        }

        public void Dispose()
        {
            stream.Dispose();
        }
    }

    /// <summary>
    /// A PCM wave file being written. Its header is kept up to date after each write, so the file
    /// is whole at every moment.
    /// </summary>
    public sealed class WaveWriter : IDisposable
    {
        private const int HeaderSize = 44;
        private readonly FileStream stream;
        private readonly BinaryWriter writer;

        public long DataLength { get; private set; }

        private WaveWriter(string path, PcmFormat format)
        {
            stream = new FileStream(path, FileMode.Create, FileAccess.Write, FileShare.Read);
            writer = new BinaryWriter(stream, Encoding.ASCII);
            writer.Write("RIFF".ToCharArray());
            writer.Write(HeaderSize - 8);
            writer.Write("WAVEfmt ".ToCharArray());
            writer.Write(16);
            writer.Write(format.wFormatTag);
            writer.Write(format.nChannels);
            writer.Write(format.nSamplesPerSec);
            writer.Write(format.nAvgBytesPerSec);
            writer.Write(format.nBlockAlign);
            writer.Write(format.wBitsPerSample);
            writer.Write("data".ToCharArray());
            writer.Write(0);
            writer.Flush();
        }

        /// <summary>
        /// Creates a wave file: 0, or the file error code where it can't be written.
        /// </summary>
        public static int Create(string path, PcmFormat format, out WaveWriter writer)
        {
            try
            {
                writer = new WaveWriter(path, format);
                return SoundDevices.Success;
            }
            catch (Exception)
            {
                writer = null;
                return SoundDevices.FileError;
            }
        }

        public void Write(byte[] buffer, int offset, int count)
        {
            stream.Position = HeaderSize + DataLength;
            writer.Write(buffer, offset, count);
            SetLength(DataLength + count);
        }

        /// <summary>
        /// Cuts the data to its first length bytes.
        /// </summary>
        public void Truncate(long length)
        {
            stream.SetLength(HeaderSize + length);
            SetLength(length);
        }

        private void SetLength(long length)
        {
            DataLength = length;
            stream.Position = 4;
            writer.Write((uint)(HeaderSize - 8 + length));
            stream.Position = HeaderSize - 4;
            writer.Write((uint)length);
            writer.Flush();
        }

        public void Dispose()
        {
            writer.Dispose();
        }
    }
}
