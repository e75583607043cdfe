using netCDF_AX;
using SDFileLib;
using System;
using System.IO;
using System.Text;

namespace SDProcLib
{
    public partial class ProcObj : IProcObj, IDisposable
    {
        #region Binary Header Reader Functions

        private void ReadBinaryHeader_REV1(ref FileStream fileStream, ref BinaryReader reader, ref BinHeader binHeader)
        {
            //... nothing to do here, no header info in Rev. 1
            return;
        }

        private void ReadBinaryHeader_REV2(ref FileStream fileStream, ref BinaryReader reader, ref BinHeader binHeader)
        {
            return;
        }

        private void ReadBinaryHeader_REV3(ref FileStream fileStream, ref BinaryReader reader, ref BinHeader binHeader)
        {
            //  Rev. 3 is found in DIF1553
            //  The data record size is located in the data record itself, not in the file header.
            //  It is found  at dataRecord.Position +0x100, as 4-byte (32-bit) integer.

            binHeader.RecSize = 0;
            binHeader.OrgFileName = string.Empty;

            //... if reader is null, there's nothing more to do here...
            if (fileStream == null) return;
            if (reader == null) return;

            //... feehow, synchronize the reader with the data record position...
            reader.BaseStream.Position = fileStream.Position;

            // Track the starting location in the file.
            long recZero = fileStream.Position;
            long recPos = recZero + 256;

            // Read in the file name
            byte[] arr = reader.ReadBytes(255);
            // The first byte is the name length; Array.Copy throws if it exceeds the 254 bytes
            // read after it, or if fewer bytes were read near end of stream.
            byte n = Convert.ToByte(arr[0]);
            byte[] targ = new byte[n];
            Array.Copy(arr, 1, targ, 0, n);
            string name = Encoding.UTF8.GetString(targ);
            binHeader.OrgFileName = name;

            // Read in the BlockSize
            reader.BaseStream.Position = recPos;
            // The name field occupies the first 256 bytes of the record, so the size is read at
            // record start + 256 regardless of how long the name is.
            binHeader.RecSize = reader.ReadInt32();

            return;
        }

        private void ReadBinaryHeader(ref FileStream fileStream, ref BinaryReader reader, ref BinHeader binHeader)
        {
            //  Rev. 3 is found in DIF1553
            //  The data record size is located in the data record itself, not in the file header.
            //  It is found  at dataRecord.Position +0x100, as 4-byte (32-bit) integer.

            binHeader.RecSize = 0;
            binHeader.OrgFileName = string.Empty;

            //... if reader is null, there's nothing more to do here...
            if (fileStream == null) return;
            if (reader == null) return;

            // Synchronize the reader with the data record position.
            reader.BaseStream.Position = fileStream.Position;

            // Track the starting location in the file.
            long recZero = fileStream.Position;
            long recPos = recZero + 256;

            // Read in the file name
            byte[] arr = reader.ReadBytes(255);
            // The first byte is the name length (0-255); the name bytes follow it. Example: arr[0]
            // = 8 means bytes 1..8 hold the name.
            byte n = Convert.ToByte(arr[0]);
            byte[] targ = new byte[n];
            // Copying uses the cleaned array, so control bytes inside the name are dropped and the
            // count n can then reach past the real name; Array.Copy throws if fewer than n bytes
            // remain after index 1.
            byte[] rcArr = RemoveControlCharactersFromByteArray(arr);
            Array.Copy(rcArr, 1, targ, 0, n);
            string name = Encoding.UTF8.GetString(targ);
            binHeader.OrgFileName = name;

            // Read in the BlockSize
            reader.BaseStream.Position = recPos;
            binHeader.RecSize = reader.ReadInt32();

            return;
        }

        #endregion

        #region Local Functions Region

        static byte[] RemoveControlCharactersFromByteArray(byte[] sourceBytes)
        {
            int j = 0;
            byte[] destBytes = new byte[sourceBytes.Length];
            // Byte 0 is the length prefix and is copied as is, even when its value falls in the
            // control range, so the prefix survives the filtering.
            destBytes[j] = sourceBytes[0];
            j = j + 1;

            for (int i = 1; i < sourceBytes.Length; i++)
            {
                if (!IsControlCharacter(sourceBytes[i]))
                {
                    destBytes[j] = sourceBytes[i];
                    j = j + 1;
                }
            }
            // The result shrinks to the bytes kept; a 255-byte input with three control bytes
            // after the prefix comes back 252 bytes long.
            Array.Resize(ref destBytes, j);
            return destBytes;
        }

        static bool IsControlCharacter(byte b)
        {
            // Bytes 0-31 and 127 (DEL) count as control characters; bytes 128-255 are kept, so
            // UTF-8 multi-byte sequences pass through.
            if (b <= 31 || b == 127)
                return true;
            else
                return false;
        }

        private void CreateTemporaryFile(string fileName, byte[] bytes)
        {
            // Delete the file if it already exists.
            if (File.Exists(fileName)) File.Delete(fileName);

            // Create the MemoryStream and write the data.
            MemoryStream memory = new MemoryStream();
            memory.SetLength(Convert.ToInt64(bytes.Length));
            BinaryWriter writer = new BinaryWriter(memory);
            writer.Write(bytes);

            // Get the data into the file
            FileStream fs = new FileStream(fileName, FileMode.Create);
            // WriteTo copies the whole buffer regardless of Position, so the BinaryWriter's
            // position after the write does not matter here.
            memory.WriteTo(fs);

            // Release resources.
            memory.SetLength(0);
            fs.Close();
            writer.Close();
            memory = null;
            fs = null;
            writer = null;
        }

        private void WriteBinaryHeader_REV1(ref FileStream fileStream, ref BinaryWriter writer, ref BinHeader binHeader)
        {
            //... nothing to do here, no header info in Rev. 1
            return;
        }

        private void WriteBinaryHeader_REV2(ref FileStream fileStream, ref BinaryWriter writer, ref BinHeader binHeader)
        {
            //  Rev. 2 is a little kooky...
            //  The data record size is located in the data record itself, not in the file header.
            //  It is found  at dataRecord.Position +0x100, as 4-byte (32-bit) integer.

            //... if writer is null, there's nothing more to do here...
            if (fileStream == null) return;
            if (writer == null) return;

            //... feehow, synchronize the writer with the data record position...
            writer.BaseStream.Position = fileStream.Position;

            // Track the starting location in the file.
            long recZero = fileStream.Position;
            long recPos = recZero + 256;

            // Write out the file name.
            string s = binHeader.OrgFileName;
            // BinaryWriter.Write(string) writes a 7-bit encoded length prefix, which is one byte
            // only for names under 128 UTF-8 bytes; the reader side expects a single length byte.
            writer.Write(s);

            // Reset the writer to the recPos.
            writer.BaseStream.Position = recPos;

            // Write out the data block size.
            byte[] buf = BitConverter.GetBytes(binHeader.RecSize);
            // The size goes through fileStream directly, so it lands at recPos only if the
            // writer's base stream is this same stream, which the position reset above relies on.
            fileStream.Write(buf, 0, 4);

            return;
        }

        private void WriteBinaryHeader(ref FileStream fileStream, ref BinaryWriter writer, ref BinHeader binHeader)
        {
            //  Rev. 3 is found in DIF1553
            //  The data record size is located in the data record itself, not in the file header.
            //  It is found  at dataRecord.Position +0x100, as 4-byte (32-bit) integer.

            //... if writer is null, there's nothing more to do here...
            if (fileStream == null) return;
            if (writer == null) return;

            //... feehow, synchronize the writer with the data record position...
            writer.BaseStream.Position = fileStream.Position;

            // Track the starting location in the file.
            long recZero = fileStream.Position;
            long recPos = recZero + 256;

            // Write out the file name.
            string s = binHeader.OrgFileName;
            // Produces the single-byte length prefix that ReadBinaryHeader expects, unlike
            // BinaryWriter.Write(string).
            byte[] arr = GetPrefixedFileNameBytes(s);
            writer.Write(arr);

            // Reset the writer to the recPos.
            writer.BaseStream.Position = recPos;

            // Write out the data block size.
            byte[] buf = BitConverter.GetBytes(binHeader.RecSize);
            // Written at record start + 256, matching where ReadBinaryHeader looks for the record
            // size.
            fileStream.Write(buf, 0, 4);

            return;
        }

        private byte[] GetPrefixedFileNameBytes(string fileName)
        {
            // get the bytes
            byte[] a = Encoding.UTF8.GetBytes(fileName);
            byte[] b = new byte[a.Length + 1];
            // The cast keeps only the low 8 bits, so a name of 256 or more UTF-8 bytes gets a
            // wrong prefix; for example, 300 bytes is stored as 44.
            b[0] = (byte)(a.Length);
            Array.Copy(a, 0, b, 1, a.Length);

            return b;
        }

        #endregion

        #region IDisposable Members

        public void Dispose()
        {
            Console.WriteLine("ProcObj Dispose called at: " + DateTime.Now.ToString("hh:mm:ss.fff"));
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion

        #region Disposable methods

        protected virtual void Dispose(bool disposing)
        {
            Console.WriteLine("ProcObj virtual Dispose called at: " + DateTime.Now.ToString("hh:mm:ss.fff"));
            // Repeated Dispose calls return here after logging, so the members are released once.
            if (_disposed) return;

            if (disposing)
            {
                // Raw data and blank QC data are only dropped as references, not disposed, while
                // the objects below are disposed first.
                if (_rawData != null) _rawData = null;
                if (_bpDistribution != null) { _bpDistribution.Dispose(); _bpDistribution = null; }
                if (_blankObj != null) { _blankObj.Dispose(); _blankObj = null; }
                if (_rtmixObj != null) { _rtmixObj.Dispose(); _rtmixObj = null; }
                if (_estdObj != null) { _estdObj.Dispose(); _estdObj = null; }
                if (_reportSettings != null) { _reportSettings.Dispose(); _reportSettings = null; }
                if (_blankQCData != null) _blankQCData = null;

                // Each collection is emptied before the reference is dropped, so other holders of
                // the same collection also see it empty.
                ClearCollection(_quenchFactors); _quenchFactors = null;
                ClearCollection(_exclusions); _exclusions = null;
                ClearCollection(_calibrationPoints); _calibrationPoints = null;
                ClearCollection(_cutPoints); _cutPoints = null;

                ClearCollection(_rtmixFiles); _rtmixFiles = null;
                ClearCollection(_rtmixList); _rtmixList = null;

            }
            // Set even when disposing is false, so a later Dispose(true) will not release the
            // managed members.
            _disposed = true;
        }

        #endregion
    }
}
