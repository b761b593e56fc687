/*
 * Wraps a native RFID reader driver DLL through P/Invoke and keeps the reader state in public
 * fields that callers set before a call and read afterwards. The constructor reads the driver's
 * current system mask and timeout and allocates the buffers. Reader_OpenInterface sends the
 * interface, port and protocol settings, then initializes the driver and probes the reader id.
 * Reader_Identify fills the length-prefixed Identifier, which the byte read and write methods then
 * use with Read_Array and Write_Array. Each call stores the driver status in Result, where 0 means
 * success, and most methods return 0xff without calling the driver while Port_Initialized is 0.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;

namespace SampleApp_iID_interface_prot.V4_VS2010
{
    /// <summary>
    /// Each instance shares one process-wide native driver, because every extern call below is
    /// static and takes no instance context.
    /// </summary>
    public class RFIDClass
    {
        /*****************************************
         * FUNCTIONS FROM REVISION 4 VISUAL STUDIO
         * 
         * From the iID232 and below onwards the following functions were added:
         * iso18000_6_c_read_epc_gen2 , c_get_EPC_extendend_parameter , c_set_EPC_extended_parameter, c_get_AFI_mask , c_set_AFI_mask , 
         * c_uii_decode , c_uii_encode
         ******************************************/
        private const string DLL_NAME = "IIDDRV30_PRO.DLL";

        /// <summary>
        /// Every import binds by name to an export of DLL_NAME; the byte results are status codes,
        /// and the wrappers treat 0 as success.
        /// </summary>
        [DllImport(DLL_NAME)]
        private static extern byte c_initialize();

        [DllImport(DLL_NAME)]
        private static extern byte c_terminate();

        [DllImport(DLL_NAME)]
        private static extern byte c_identify(byte[] Data);

        /// <summary>
        /// Identifier is passed here without its leading length byte, because the wrappers strip
        /// that byte before calling.
        /// </summary>
        [DllImport(DLL_NAME)]
        private static extern byte c_readbytes(byte[] Identifier, int from, int length, byte[] Data);

        [DllImport(DLL_NAME)]
        private static extern byte c_writebytes(byte[] Identifier, int from, int length, byte[] Data, bool locked);

        /// <summary>
        /// Takes the previous handle and returns the current one; every caller treats -1 as no open
        /// port.
        /// </summary>
        [DllImport(DLL_NAME)]
        private static extern int c_get_port_state(int ActualPort);

        [DllImport(DLL_NAME)]
        private static extern byte c_get_driver_version(ref int ver_main, ref int ver_sub);

        [DllImport(DLL_NAME)]
        private static extern byte c_read_reader_id(ref int reader_id, byte[] Data);

        [DllImport(DLL_NAME)]
        private static extern byte c_set_port_type(byte PortType, String PortName);

        [DllImport(DLL_NAME)]
        private static extern byte c_set_protocol_type(int protocol);

        [DllImport(DLL_NAME)]
        private static extern byte c_get_protocol_type();

        [DllImport(DLL_NAME)]
        private static extern byte c_set_transponder_page(int page);

        [DllImport(DLL_NAME)]
        private static extern byte c_set_system_mask(int newmask);

        [DllImport(DLL_NAME)]
        private static extern int c_get_system_mask();

        [DllImport(DLL_NAME)]
        private static extern byte c_set_timeout(int newtimeout);

        [DllImport(DLL_NAME)]
        private static extern int c_get_timeout();

        [DllImport(DLL_NAME)]
        private static extern byte c_set_interface_type(int frequency);

        [DllImport(DLL_NAME)]
        private static extern byte c_get_temperature(ref float TELID_Temperature, byte[] Data);

        /// <summary>
        /// Called only after a successful c_identify, with Write_Array passed as the Data buffer.
        /// </summary>
        [DllImport(DLL_NAME)]
        private static extern byte c_get_transponder_parameters(ref int tagtype, ref int pmaxlength, ref int tagsystem, ref int pxtraparam, byte[] Data);

        /// <summary>
        /// Reader_OpenInterface and Reader_Iso18000_Identify call this only after the driver is
        /// initialized.
        /// </summary>
        [DllImport(DLL_NAME)]
        private static extern int c_get_handle();

        /*************** NEW STUFF; INDROUCEDW WITH LIBRARY VERSION 4 ***********/

        // Function reads all available EPC - including next generation RFID tags with support for PC mode
        [DllImport(DLL_NAME)]
        private static extern byte iso18000_6_c_read_epc_gen2(int _handle, UInt32 _driverParam, ref byte _numIDs, byte[] _tagTypes, byte[] _lengths, byte[] _data);

        // Get the extended parameter for the EPC / PC+EPC mode
        [DllImport(DLL_NAME)]
        private static extern byte c_get_EPC_extended_parameter();
        // Set the extended parameter for the EPC / PC+EPC mode
        [DllImport(DLL_NAME)]
        private static extern byte c_set_EPC_extended_parameter(byte _param);

        // Get the actual AFI filter value
        [DllImport(DLL_NAME)]
        private static extern byte c_get_AFI_mask(ref byte _afi);
        // Set the new AFI filter value
        [DllImport(DLL_NAME)]
        private static extern byte c_set_AFI_mask(byte _afi);

        /***
         * New functions to provide for versatile long UII handling and conversion
         * 
         * Use the new uii_decode() and uii_encode() functions to decode and encode the UII.
         * 
        */
        // Convert uii-data
        [DllImport(DLL_NAME)]
        private static extern byte c_uii_decode(UInt32 _driverParam, UInt32 _convertType, byte[] _toDecode, int _from, int _length, byte[] _decoded, ref int _decodedLength);
        // Convert uii-data
        [DllImport(DLL_NAME)]
        private static extern byte c_uii_encode(UInt32 _driverParam, UInt32 _convertType, byte[] _toEncode, int _from, int _length, byte[] _encoded, ref int _encodedLength);

        /*************************************************************************/

        public enum DriverRFIDSystems
        {
            /// <summary>
            /// Each member is a single bit, so several groups can be combined with OR into
            /// DriverSystemMask.
            /// </summary>
            GROUP_ISO15693 = 1 << 0,
            GROUP_IIDL = 1 << 1,
            GROUP_IIDD = 1 << 2,
            GROUP_IIDG = 1 << 3,
            GROUP_64BITRO = 1 << 4,
            GROUP_ICODEUID = 1 << 5,
            GROUP_ICODE1 = 1 << 6,
            GROUP_LEGICUID = 1 << 7,
            GROUP_MIFAREUL = 1 << 8,
            GROUP_IIDK = 1 << 9,
            GROUP_PICOTAG = 1 << 11,
            GROUP_LEGICFS = 1 << 30,
            /// <summary>
            /// 0xff equals the first eight groups ORed together: 1+2+4+...+128 = 255.
            /// </summary>
            DEFAULT = 0xff
        };

        /// <summary>
        /// Starts from the driver's current values; changes reach the driver only when
        /// Driver_SetParameters is called.
        /// </summary>
        public int DriverSystemMask;
        public int DriverTimeOut;
        /// <summary>
        /// Port_Initialized and Reader_Connected are used as 0/1 flags.
        /// </summary>
        public int Port_Initialized;
        public int Reader_Connected;
        public int Reader_Id;
        /// <summary>
        /// Holds the status of the last driver call; 0xff until a driver call is made.
        /// </summary>
        public byte Result;
        /// <summary>
        /// Byte 0 is the UID length and bytes 1 onward hold the UID, so the 33-byte array holds at
        /// most 32 UID bytes.
        /// </summary>
        public byte[] Identifier;
        private byte[] Dummy_Array;
        /// <summary>
        /// Read_Array also receives the raw c_identify reply; both buffers are 2048 + 255 = 2303
        /// bytes.
        /// </summary>
        public byte[] Read_Array;
        public byte[] Write_Array;
        public byte ByteParam;
        public int Address;
        public byte[] Password;
        public byte[] NewPassword;
        public byte PasswordEnable;

        /// <summary>
        /// Sent together with PortType to c_set_port_type only when Reader_OpenInterface runs.
        /// </summary>
        public string PortName = "COM2:";

        public String DriverName;

        /// <summary>
        /// From, Length and Lock are the inputs to Reader_ReadBytes and Reader_WriteBytes.
        /// </summary>
        public int From;
        public int Length;
        public bool Lock;
        public int Version_Main_Driver_Engine;
        public int Version_Sub_Driver_Engine;
        public int TagType;
        public int TagSystem;
        public int TagMaxLength;
        public int TagxTraParam;
        public byte PortType;
        public int InterfaceType;
        public int ProtocolType;
        /// <summary>
        /// The class-level counter used by Reader_Identify; other loops declare their own.
        /// </summary>
        private int i;
        /// <summary>
        /// Holds the handle from c_get_handle or c_get_port_state; -1 marks that no port is
        /// available.
        /// </summary>
        private int Port_Handle;

        /// <summary>
        /// These are static, so every instance shares them and they are rebuilt on each UIDText
        /// read.
        /// </summary>
        private static String complete;
        private static String zwischen;
        public String UIDText
        {
            get
            {
                complete = "";

                // Builds upper-case hex pairs separated by spaces, for example Identifier {3,
                // 0x0A, 0xFF, 0x01} gives "0A FF 01"; a length byte of 0 gives an empty string.
                for (int x = 1; x <= Identifier[0]; x++)
                {
                    zwischen = Identifier[x].ToString("X");
                    // ToString("X") drops the leading zero, so 0x0A would otherwise print as "A".
                    if (zwischen.Length < 2) zwischen = "0" + zwischen;
                    complete += zwischen;
                    if (x < Identifier[0]) complete += " ";
                }

                return complete;
            }
        }

        /// <summary>
        /// Calls into the DLL at once, so creating an instance needs the native library to load.
        /// </summary>
        public RFIDClass()
        {
            Port_Initialized = 0;
            Reader_Connected = 0;
            Reader_Id = 0;
            Result = 0xff;
            ByteParam = 0;
            Address = 0;
            i = 0;
            Port_Handle = 0;

            /* Driver Parameter zunaechst sinnvoll vorbelegen */
            PortType = 0;
            /* default Interface */
            InterfaceType = 868;
            /* default Protocol Type */
            ProtocolType = 4;
            /* Passwort immer nur bei gesetztem CPU bit abgefragt */
            PasswordEnable = 0;

            /* Dllname fuer c# Aufruf */
            DriverName = DLL_NAME;
            /* cr_driver_engine parameters */
            DriverSystemMask = RFIDClass.c_get_system_mask();
            DriverTimeOut = RFIDClass.c_get_timeout();

            // 33 bytes is one length byte plus up to 32 UID bytes.
            Identifier = new byte[33];
            Dummy_Array = new byte[32];
            Read_Array = new byte[2048 + 255];
            Write_Array = new byte[2048 + 255];

            Version_Main_Driver_Engine = 0;
            Version_Sub_Driver_Engine = 0;
        }

        /// <summary>
        /// Refreshes the flags from the driver without reopening the port.
        /// </summary>
        public void Reader_GetState()
        {
            byte[] byte_dummy = new Byte[9];

            Port_Handle = c_get_port_state(Port_Handle);

            // On -1 only Port_Initialized is cleared; Reader_Connected keeps its previous value.
            if (Port_Handle == -1)
            {
                Port_Initialized = 0;
                return;
            }

            Port_Initialized = 1;
            Reader_Connected = 0;

            // The reader-id query serves as the connection probe; a status of 0 marks the reader
            // as connected.
            Result = c_read_reader_id(ref Reader_Id, byte_dummy);
            if (Result == 0) Reader_Connected = 1;
        }

        /// <summary>
        /// The settings must be sent before c_initialize, which opens the port with them.
        /// </summary>
        public void Reader_OpenInterface()
        {
            byte[] byte_dummy = new Byte[9];

            Result = c_get_driver_version(ref Version_Main_Driver_Engine, ref Version_Sub_Driver_Engine);
            // Each setter's status is overwritten by the next call, so only the result of
            // c_initialize decides the outcome.
            Result = c_set_interface_type(InterfaceType);
            Result = c_set_port_type(PortType, PortName);
            Result = c_set_protocol_type(ProtocolType);

            Result = c_initialize();
            if (Result != 0)
            {
                Port_Initialized = 0;
                return;
            }
            Port_Initialized = 1;

            // The stored handle is what Reader_GetState and the Data methods later pass to
            // c_get_port_state.
            Port_Handle = c_get_handle();

            Reader_Connected = 0;
            Result = c_read_reader_id(ref Reader_Id, byte_dummy);
            if (Result == 0) Reader_Connected = 1;
        }

        public void Reader_CloseInterface()
        {
            // Port_Initialized is cleared whatever c_terminate returns, and Reader_Connected is
            // left unchanged.
            Result = c_terminate();
            Port_Initialized = 0;
        }

        public int Driver_SetParameters()
        {
            Result = c_set_system_mask(DriverSystemMask);

            // Stops at the first failure, so the timeout is not sent when setting the mask fails,
            // and that status is returned.
            if (Result != 0)
            {
                return Result;
            }

            Result = c_set_timeout(DriverTimeOut);

            return Result;
        }

        public int Reader_ReadId()
        {
            byte[] byte_dummy = new Byte[9];

            if (Port_Initialized == 0)
            {
                return 0xff;
            }

            // Stores and returns the status; Reader_Id receives the id on success.
            Result = c_read_reader_id(ref Reader_Id, byte_dummy);

            return Result;
        }

        /// <summary>
        /// Writes Length bytes from Write_Array to the tag at address From, using the UID currently
        /// in Identifier.
        /// </summary>
        public int Reader_WriteBytes()
        {
            if (Port_Initialized == 0)
            {
                return 0xff;
            }

            // Copies the UID without its length byte, for example {4, a, b, c, d} becomes {a, b,
            // c, d}.
            byte[] byte_Ident = new byte[Identifier[0]];

            for (int i = 0; i < byte_Ident.Length; i++)
                byte_Ident[i] = Identifier[i + 1];

            /* Ultralite - Fehler uebergehen */
            if (InterfaceType == 868)
            {
                // Page 3 is selected only when InterfaceType is 868, and this status is replaced
                // by the write's status.
                Result = c_set_transponder_page(3);
            }


            Result = c_writebytes(byte_Ident, From, Length, Write_Array, Lock);
            return Result;
        }

        /// <summary>
        /// Reads Length bytes starting at tag address From into Read_Array, using the same UID
        /// handling and page selection as the write.
        /// </summary>
        public int Reader_ReadBytes()
        {
            if (Port_Initialized == 0)
            {
                return 0xff;
            }

            byte[] byte_Ident = new byte[Identifier[0]];

            /* Ultralite - Fehler uebergehen */
            if (InterfaceType == 868)
            {
                Result = c_set_transponder_page(3);
            }

            for (int i = 0; i < byte_Ident.Length; i++)
                byte_Ident[i] = Identifier[i + 1];

            Result = c_readbytes(byte_Ident, From, Length, Read_Array);
            return Result;
        }

        /// <summary>
        /// Unlike Reader_WriteBytes, refreshes the port state first and takes the bank, address and
        /// length as arguments; Lock is always false here.
        /// </summary>
        public int Reader_WriteData(byte databank, int addr, byte datalength)
        {
            Port_Handle = c_get_port_state(Port_Handle);
            if (Port_Handle != -1)
            {
                if (Port_Initialized == 0)
                {
                    return 0xff;
                }
                byte[] byte_Ident = new byte[Identifier[0]];

                for (int i = 0; i < byte_Ident.Length; i++)
                    byte_Ident[i] = Identifier[i + 1];

                // databank is used as the page only for interface 868, or for 1356 with protocol
                // 0x1002; otherwise no page is set.
                if ((InterfaceType == 868) || ((InterfaceType == 1356) && (ProtocolType == 0x1002)))
                {
                    Result = c_set_transponder_page(databank);
                }
                Result = c_writebytes(byte_Ident, addr, datalength, Write_Array, false);
                return Result;
            }
            else
            {
                return 0xff;
            }
        }

        /// <summary>
        /// The read counterpart of Reader_WriteData, filling Read_Array from the given bank and
        /// address.
        /// </summary>
        public int Reader_ReadData(byte databank, int addr, byte datalength)
        {
            Port_Handle = c_get_port_state(Port_Handle);
            if (Port_Handle != -1)
            {
                if (Port_Initialized == 0)
                {
                    return 0xff;
                }
                byte[] byte_Ident = new byte[Identifier[0]];

                for (int i = 0; i < byte_Ident.Length; i++)
                    byte_Ident[i] = Identifier[i + 1];

                // This switch selects the same cases as the condition in Reader_WriteData.
                switch (InterfaceType)
                {
                    case 868:
                        Result = c_set_transponder_page(databank);
                        break;
                    case 1356:
                        // MIFARE Protocol - page in den Proprietary -Block
                        if (ProtocolType == 0x1002)
                        {
                            Result = c_set_transponder_page(databank);
                        }
                        break;
                    default:
                        break;
                }
                Result = c_readbytes(byte_Ident, addr, datalength, Read_Array);
                return Result;
            }
            else
            {
                return 0xff;
            }
        }

        /// <summary>
        /// On success, Identifier receives the new UID, and the tag parameters are fetched into
        /// TagType, TagMaxLength, TagSystem and TagxTraParam.
        /// </summary>
        public int Reader_Identify()
        {
            if (Port_Initialized == 0)
            {
                return 0xff;
            }

            Result = c_identify(Read_Array);
            if (Result == 0)
            {
                // Clearing first means no bytes remain from a longer earlier UID after a shorter
                // one is copied in.
                for (i = 0; i < Identifier.Length; i++)
                {
                    Identifier[i] = 0;
                }

            }

            if (Result == 0)
            {
                /* Laengenbyte uebernehmen */
                for (i = 0; i <= Read_Array[0]; i++)
                {
                    Identifier[i] = Read_Array[i];
                }

            }

            // The status of this call is ignored, and it writes into Write_Array, so callers
            // should fill Write_Array only after identifying.
            if (Result == 0) c_get_transponder_parameters(ref TagType, ref TagMaxLength, ref TagSystem, ref TagxTraParam, Write_Array);
            return Result;
        }

        /**
         * Multitag full filled identifiy
         * 
         * Returns the found RFID tag , list in UIDs in strings.
         */
        public int Reader_Iso18000_Identify(ref string[] _uiis)
        {
            // Room for 50 tags at 32 bytes each gives a 1600-byte data buffer.
            const int MAX_TAGS = 50;
            const int BUFFER_LENGTH_PER_TAG = 32; // max UII length + PC + EPC + Lenght Bytes ~ 32 bytes max per tag
            byte tagCount = 0;
            byte[] tagTypes = new byte[MAX_TAGS];
            byte[] tagLengths = new byte[MAX_TAGS];
            byte[] data = new byte[BUFFER_LENGTH_PER_TAG * MAX_TAGS];

            // A handle is fetched fresh on each call, and 0 is passed as the driver parameter;
            // tagCount returns the number of tags found.
            Result = iso18000_6_c_read_epc_gen2(c_get_handle(), 0, ref tagCount, tagTypes, tagLengths, data);

            if (Result == 0)
            {
                int buffOffset = 0;
                byte[] uiiDecodedBuffer = new byte[100]; // max length of UII
                int uiiDecodedLength = 0;

                // On a successful read, _uiis is replaced by one slot per tag; on failure the
                // caller's array is left unchanged.
                _uiis = new string[tagCount];
                for (int i = 0; i < tagCount; i++)
                {
                    //---- Is PC with in the data?
                    if ((data[buffOffset] & 0x01) != 0)
                    {
                        // Decode the hex-to-UII
                        Result = c_uii_decode(0, 1, data, buffOffset + 2, tagLengths[i] - 2, uiiDecodedBuffer, ref uiiDecodedLength);

                        // When decoding fails, that slot stays null and Result keeps the failure
                        // status.
                        if (Result == 0)
                        {
                            // Copy into data buffer , ready for String constructor to use
                            byte[] uiiData = new byte[uiiDecodedLength];
                            for (int x = 0; x < uiiData.Length; x++)
                                uiiData[x] = uiiDecodedBuffer[x];

                            // Only the first uiiDecodedLength bytes of the 100-byte buffer are
                            // turned into text.
                            _uiis[i] = System.Text.Encoding.UTF8.GetString(uiiData);
                        }
                    }
                    else
                    {
                        // No, normal hex-UII
                        _uiis[i] = "HEX <" + System.BitConverter.ToString(data, buffOffset + 2, (tagLengths[i] - 2)) + ">";
                    }

                    // Next one in the data bufer
                    buffOffset += tagLengths[i];
                }
            }

            // If any tag was decoded, this is the status of the last decode, not of the read.
            return Result;
        }

        /**
         * Enable or disable the PC mode for iso18000_6 readings.
         * If enabled, the PC will be included in all readings ( iso18000_6_c_read_epc_gen2 )
         * 
         * @param _enabled - Switch to enable (true) or disable (false) the PC mode for readings
         */
        public void Reader_Enable_PC_EPC(bool _enabled)
        {
            // Reads and changes bit 0 of the extended parameter, and writes back only when the bit
            // has to change; the status of the set call is ignored.
            byte exParameter = c_get_EPC_extended_parameter();

            if (_enabled)
            {
                if ((exParameter & 0x01) == 0)
                {
                    // Adding 0x01 to a value whose bit 0 is clear equals setting that bit, for
                    // example 0x08 becomes 0x09.
                    exParameter += 0x01;
                    c_set_EPC_extended_parameter(exParameter);
                }
            }
            else
            {
                if ((exParameter & 0x01) != 0)
                {
                    // Clears only bit 0, for example 0x09 becomes 0x08, leaving the AFI bit
                    // intact.
                    exParameter &= 0xfe;
                    c_set_EPC_extended_parameter(exParameter);
                }
            }
        }

        /**
         * Enable or disable the AFI filter  
         * 
         * If enabled, the value of AFI will be used to filter the readings ( iso18000_6_c_read_epc_gen2 ).
         * Only tags with this AFI value will be included in the readings.
         */
        public void Reader_SetFilterAFI_Enabled(bool _enabled)
        {
            // Does the same read-modify-write as Reader_Enable_PC_EPC, on bit 3 (0x08).
            byte exParameter = c_get_EPC_extended_parameter();

            if (_enabled)
            {
                if ((exParameter & 0x08) == 0)
                {
                    // With bit 3 clear, the addition sets it, for example 0x01 becomes 0x09.
                    exParameter += 0x08;
                    c_set_EPC_extended_parameter(exParameter);
                }
            }
            else
            {
                if ((exParameter & 0x08) != 0)
                {
                    // 0xf7 clears only bit 3, for example 0x09 becomes 0x01.
                    exParameter &= 0xf7;
                    c_set_EPC_extended_parameter(exParameter);
                }
            }
        }

        /**
         * Set the AFI filter value
         */
        public void Reader_SetAFI(byte _afi)
        {
            // The driver status is discarded.
            c_set_AFI_mask(_afi);
        }
        /**
         * Get the actual AFI filter value
         */
        public byte Reader_GetAFI(ref byte _afi)
        {
            // Returns the driver status; the AFI value itself comes back through _afi.
            return c_get_AFI_mask(ref _afi);
        }
    }
}
