/*
 * Wraps a native RFID reader driver through P/Invoke and keeps the connection state, the last
 * status bytes, the current transponder identifier and shared data buffers in public fields. The
 * constructor reads the driver's system mask and timeout. Callers then set the port, interface and
 * protocol fields and call Reader_OpenInterface, which configures the driver, initializes it and
 * stores its port handle. Reader_Identify fills Identifier, and Reader_ReadData and
 * Reader_WriteData address that transponder through Read_Array and Write_Array. The ISO 18000-6C
 * methods pass the port handle to the driver, try each operation up to ten times and leave the
 * driver's extended status in Result_ext.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;

namespace SampleApp_iID_interface_prot.V4_VS2010
{
  
  /// <summary>
  /// Nearly all state is held in public fields that the methods read and overwrite, so the order of
  /// calls matters. The constructor already calls into the native library, so creating an instance
  /// requires that library to be loadable.
  /// </summary>
  public class RFIDClass
  {
      /// <summary>
      /// Each member except DEFAULT is a single-bit flag, so members can be ORed into the int that
      /// Driver_SetParameters sends through DriverSystemMask. DEFAULT is a fixed combination of
      /// several bits, and GROUP_LEGICFS uses bit 30.
      /// </summary>
      public enum DriverRFIDSystems
      {
          GROUP_ISO15693 = 0x0001, GROUP_IIDL = 0x0002, GROUP_IIDD = 0x0004, GROUP_IIDG = 0x0008,
          GROUP_64BITRO = 0x0010, GROUP_ICODEUID = 0x0020, GROUP_LEGICUID = 0x0040, GROUP_ICODE1 = 0x0080,
          GROUP_MIFAREUL = 0x0100, GROUP_PICOTAG = 0x0200, GROUP_IIDK = 0x0800, GROUP_LEGICFS = 0x40000000, DEFAULT = 0x0DFF
      }

      #region IMPORTS

      /// <summary>
      /// Every import binds by entry-point name to the same native library. Most return a status
      /// byte, and the callers in this class treat 0 as success and any other value as an error
      /// code.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_initialize();
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_terminate();
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_identify(Byte[] Data);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_readbytes(Byte[] Identifier, int from, int length, Byte[] Data);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_writebytes(Byte[] Identifier, int from, int length, Byte[] Data, bool locked);
      /// <summary>
      /// Takes the handle the class currently holds and returns a handle that callers store back
      /// into Port_Handle; a zero result is treated as no port connection.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern UIntPtr c_get_port_state(UIntPtr ActualPort);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_get_driver_version(ref int ver_main, ref int ver_sub);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_read_reader_id(ref int reader_id, Byte[] Data);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_set_port_type(Byte PortType, String PortName);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_set_protocol_type(int protocol);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_get_protocol_type();
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_set_transponder_page(int page);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_set_system_mask(int newmask);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern int c_get_system_mask();
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_set_timeout(int newtimeout);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern int c_get_timeout();
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_set_interface_type(int frequency);
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_get_extended_status_information();
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_get_temperature(ref float TELID_Temperature, Byte[] Data);

      /// <summary>
      /// Fills the four ints by reference and writes extra bytes into the supplied buffer;
      /// Reader_Identify passes Write_Array here.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_get_transponder_parameters(ref int tagtype, ref int pmaxlength,ref int tagsystem, ref int pxtraparam, Byte[] Data);
     

      /// <summary>
      /// Reader_OpenInterface calls this only after a successful c_initialize, and the two Iso18000
      /// identify methods call it for each inventory.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern UIntPtr c_get_handle();

      /// <summary>
      /// Sets _numIDs to the number of tags found and fills one type byte and one length byte per
      /// tag; _data receives the tags' records back to back, in the layout that
      /// Reader_Iso18000_Identify parses.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_read_epc_gen2(UIntPtr _handle, uint _driverParam,
                                    ref Byte _numIDs,
                                    Byte[] _tagTypes,
                                    Byte[] _lengths,
                                    Byte[] _data);

      /// <summary>
      /// Same as the plain EPC read, but also writes one RSSI float per tag at the same index as
      /// the tag's length byte.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_read_epc_rssi_gen2(UIntPtr _handle, uint _driverParam,
                                    ref Byte _numIDs,
                                    Byte[] _tagTypes,
                                    Byte[] _lengths,
                                    Byte[] _data,
                                    float[] _rssiValues);
      
      /// <summary>
      /// Returns a bit field that is read, changed and written back as a whole: bit 0x01 is changed
      /// by Reader_Enable_PC_EPC and bit 0x08 by Reader_SetFilterAFI_Enabled.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_get_EPC_extended_parameter();

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_set_EPC_extended_parameter(Byte _param);

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_get_AFI_mask(ref Byte _afi);

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_set_AFI_mask(Byte _afi);

      /// <summary>
      /// Decodes _length bytes of _toDecode, starting at _from, into _decoded and reports the
      /// number of bytes written through _decodedLength.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_uii_decode(  	uint _driverParam, 
			                                    uint _convertType, 
			                                    Byte[] _toDecode,   
			                                    int _from, 
			                                    int _length,
			                                    Byte[] _decoded,   
			                                    ref int _decodedLength);

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte c_uii_encode(  	uint _driverParam, 
			                                    uint _convertType, 
			                                    Byte[] _toEncode,
			                                    int _from, 
			                                    int _length,
			                                    Byte[] _encoded,
                                                ref int _encodedLength);

      /// <summary>
      /// The word-access functions take the target tag's EPC bytes together with their count; the
      /// wrappers below pass a count of 0 when no EPC is given.
      /// </summary>
      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_read_words(   UIntPtr	port_handle,                 
                                            uint	drv_parameter,			      
                                            uint	std_parameter,               
                                            uint	data_bank,                   
                                            uint	data_address,                
                                            uint	data_length,                 
                                            Byte[] EPC_code,                     
                                            Byte	EPC_length,                  
                                            Byte[] read_data );

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_write_words(  UIntPtr	port_handle,                 
                                            uint	drv_parameter,			      
                                            uint	std_parameter,               
                                            uint	data_bank,                   
                                            uint	data_address,                
                                            uint	data_length,                 
                                            Byte[] EPC_code,                     
                                            Byte	EPC_length,                  
                                            Byte[] write_data );

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_read_words_secure(UIntPtr	port_handle,                 
                                            uint	drv_parameter,			      
                                            uint	std_parameter,               
                                            uint	data_bank,                   
                                            uint	data_address,                
                                            uint	data_length,                 
                                            Byte[] EPC_code,                     
                                            Byte	EPC_length,                  
                                            Byte[] access_password,         
                                            Byte[] read_data );

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_write_words_secure(UIntPtr	port_handle,                 
                                            uint	drv_parameter,			      
                                            uint	std_parameter,               
                                            uint	data_bank,                   
                                            uint	data_address,                
                                            uint	data_length,                 
                                            Byte[] EPC_code,                     
                                            Byte	EPC_length,                  
                                            Byte[] access_password,         
                                            Byte[] write_data );

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_lock(         UIntPtr	port_handle,                  
                                            uint	drv_parameter,		       
                                            uint	std_parameter,             
                                            uint	payload,                   
                                            Byte[] EPC_code,                    
                                            Byte	EPC_length );

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_lock_secure(  UIntPtr	port_handle,                  
                                            uint	drv_parameter,		       
                                            uint	std_parameter,             
                                            uint	payload,                   
                                            Byte[] EPC_code,                    
                                            Byte	EPC_length,                
                                            Byte[] access_password );

      [DllImport("IIDDRV30_PRO.DLL")]
      private static extern Byte iso18000_6_c_write_epc_gen2(UIntPtr port_handle,               
                                            uint	drv_parameter,			    
                                            uint	std_parameter,             
                                            Byte[] EPC_code,                   
                                            Byte	EPC_length,                
                                            Byte[] new_PC,                 
                                            Byte[] new_EPC,               
                                            Byte	new_EPC_length,            
                                            Byte[] access_password );
 
 

      #endregion
       #region GUI-FUNCTIONS

      /// <summary>
      /// Builds the UID as uppercase hex pairs separated by single spaces from Identifier[1]
      /// through Identifier[Identifier[0]]. For example, Identifier = {3, 0x0A, 0xFF, 0x01} gives
      /// "0A FF 01", and a count byte of 0 gives an empty string.
      /// </summary>
      public string UIDText
      {
          get
          {
              string UID_String = "";
              string single_byte = "";
              for (int i = 1; i <= Identifier[0]; i++)
              {
                  single_byte = Identifier[i].ToString("X");
                  // ToString("X") writes no leading zero, so 0x0A would come out as "A"; padding
                  // keeps every byte at two characters.
                  if (single_byte.Length < 2) single_byte = "0" + single_byte;
                  UID_String = UID_String + single_byte;                   /* Create UID-String */
                  if (i < Identifier[0]) UID_String = UID_String + " ";    /* Add space as diviser*/
              }
              return UID_String;

          }
      } /* Name: UIDText */

      #endregion
       
      #region RECOMMENDED-FUNCTIONS

      /// <summary>
      /// Refreshes Port_Handle and sets Port_Initialized from it. Only when a handle exists does it
      /// clear Reader_Connected and set it again from the reader-ID status. When the handle is
      /// zero, only the port flag is cleared.
      /// </summary>
      public void Reader_GetState()
      {
          // Scratch buffer for the reader-ID call; its contents are not kept.
          Byte[] Data = new Byte[9];
          Port_Handle = c_get_port_state(Port_Handle);      
          if (Port_Handle == UIntPtr.Zero)
          {
              Port_Initialized = 0;                         /* No Port-Connection */
          }
          else
          {
              Port_Initialized = 1;
              Reader_Connected = 0;
              Result = c_read_reader_id(ref Reader_Id, Data);
              if (Result == 0) Reader_Connected = 1;         /* Reader-ID ok --> connected */
          }
      }
      /* Name: Reader_GetState*/

      public void Reader_OpenInterface()
      {
          // Each configuration call overwrites Result, so the statuses of the version, interface,
          // port and protocol calls are not checked; only the status of c_initialize decides
          // Port_Initialized. The configuration values are taken from the public fields at the
          // time of the call.
          Byte[] Data = new Byte[9];
          Result = c_get_driver_version(ref Version_Main_Driver_Engine, ref Version_Sub_Driver_Engine);
          Result = c_set_interface_type(InterfaceType);
          Result = c_set_port_type(PortType, PortName);
          Result = c_set_protocol_type(ProtocolType);

          Result = c_initialize();
         
          if (Result!= 0)
          {
              Port_Initialized = 0;                         /* No Init*/
          }
          else
          {
              Port_Initialized = 1;
              // The handle is fetched only after a successful initialization; the ISO 18000
              // methods later pass this stored handle to the driver.
              Port_Handle = c_get_handle();
              Reader_Connected = 0;

              Result = c_read_reader_id(ref Reader_Id, Data);
              if (Result == 0) Reader_Connected = 1;         /* Reader-ID ok --> connected */
          }
      } /* Name: Reader_OpenInterface*/

      /// <summary>
      /// Port_Initialized is cleared whatever c_terminate returns, while Reader_Connected and
      /// Port_Handle keep their values; the termination status stays in Result.
      /// </summary>
      public void Reader_CloseInterface()
      {
          Result = c_terminate();
          Port_Initialized = 0;                              /*Port closed */
      } /* Name: Reader_CloseInterface*/

      /// <summary>
      /// Returns the first nonzero status. If setting the mask returns 3, for example, the method
      /// returns 3 and the timeout is not sent. Because the constructor loads both fields from the
      /// driver, calling this without changing them writes back the driver's current values.
      /// </summary>
      public int Driver_SetParameters()
      {
          Result = c_set_system_mask(DriverSystemMask);     /* Set Driversystems */
          if (Result > 0) return Result;                     /* error */
          Result = c_set_timeout(DriverTimeOut);            /* Set Driver-Timeout */
          return Result;
      } /* Name: Driver_SetParameters */

      /// <summary>
      /// Returns 0xFF without calling the driver while the port is not initialized;
      /// Reader_Connected is not updated here, only Reader_Id and Result.
      /// </summary>
      public int Reader_ReadId()
      {
          if (Port_Initialized == 0) return 0xFF;
          Byte[] Data = new Byte[9];
          Result = c_read_reader_id(ref Reader_Id, Data);
          return Result;
      } /* Name: Reader_ReadId*/

      /// <summary>
      /// Writes Write_Array to memory page 3, using the From and Length fields. Length is cast to a
      /// byte, so only its low eight bits reach the driver; for example, 300 becomes 44.
      /// </summary>
      public int Reader_WriteBytes()
      {
          return Reader_WriteData(0x03, From, (Byte)Length); /* Memory-Page 3 */
      } /* Name: Reader_WriteBytes*/

      /// <summary>
      /// Reads from memory page 3 into Read_Array, using From and Length with the same byte cast as
      /// Reader_WriteBytes.
      /// </summary>
      public int Reader_ReadBytes()
      {
          return Reader_ReadData(0x03, From, (Byte)Length);  /* Memory-Page 3 */
      } /* Name: Reader_ReadBytes*/

      /// <summary>
      /// Returns 0xFF if the refreshed handle is zero or the port is not initialized. Otherwise it
      /// addresses the transponder whose UID was last stored by Reader_Identify, selects the page,
      /// writes datalength bytes of Write_Array starting at addr, and records the extended status.
      /// The page-selection status is overwritten by the write status, which is the value returned.
      /// </summary>
      public int Reader_WriteData(Byte databank, int addr, Byte datalength)
      {
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Handle != UIntPtr.Zero)
          {
              if (Port_Initialized == 0) return 0xFF;

              // Drops the count byte: Identifier = {3, a, b, c} becomes UID = {a, b, c}. A count
              // byte of 0 gives an empty UID array.
              Byte[] UID = new Byte[Identifier[0]];
              for (int i = 0; i < UID.Length; i++)
              {
                  UID[i] = Identifier[i + 1];
              }

              Result = c_set_transponder_page(databank);  
              Result = c_writebytes(UID, addr, datalength, Write_Array, false);   /* write addr - addr + length-1*/

              Result_ext = c_get_extended_status_information();

              return Result;
          } return 0xFF;
      } /* Name: Reader_WriteData*/

      /// <summary>
      /// Same flow as Reader_WriteData, but the bytes read from addr onward land in Read_Array
      /// starting at index 0. The page-selection status is likewise overwritten by the read status.
      /// </summary>
      public int Reader_ReadData(Byte databank, int addr, Byte datalength)
      {
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Handle != UIntPtr.Zero)
          {
              if (Port_Initialized == 0) return 0xFF;

              Byte[] UID = new Byte[Identifier[0]];
              for (int i = 0; i < UID.Length; i++)
              {
                  UID[i] = Identifier[i + 1];
              }


              Result = c_set_transponder_page(databank);
              Result = c_readbytes(UID, addr, datalength, Read_Array);      /* read addr - addr + length-1*/
              Result_ext = c_get_extended_status_information();

              return Result;
          } return 0xFF;
      } /* Name: Reader_ReadData*/

      /// <summary>
      /// On success, copies the count-prefixed UID from Read_Array into Identifier. It also calls
      /// c_get_transponder_parameters, which writes into Write_Array, so any data meant for
      /// Reader_WriteData must be placed in Write_Array after identifying. The loops use the class
      /// field i rather than a local variable.
      /// </summary>
      public int Reader_Identify()
      {
          if (Port_Initialized == 0) return 0xFF;
          Result = c_identify(Read_Array);
          if (Result == 0)
          {
              // Identifier is zeroed first so that bytes of a longer previous UID do not remain
              // after a shorter new one.
              for (i = 0; i < Identifier.Length; i++) Identifier[i] = 0;
              // The <= bound copies the count byte plus that many UID bytes. A count of 8, for
              // example, copies indices 0 through 8.
              for (i = 0; i <= Read_Array[0]; i++) Identifier[i] = Read_Array[i];    /* Write back the UID */
              c_get_transponder_parameters(ref TagType, ref TagMaxLength, ref TagSystem, ref TagxTraParam, Write_Array);
          }
          return Result;
      } /* Name: Reader_Identify */

      /// <summary>
      /// Runs one EPC inventory for at most 50 tags, with 32 bytes of record space each (1600
      /// bytes). It uses a handle fetched at call time rather than Port_Handle and does not check
      /// Port_Initialized. _uiis is replaced only when the inventory succeeds, so on failure the
      /// caller's array is left as it was.
      /// </summary>
      public int Reader_Iso18000_Identify( ref string []_uiis)
      {
          Byte numberOfIDs = 0;
          Byte[] tagtypes    = new Byte[50];
          Byte[] tag_lengths = new Byte[tagtypes.Length];
          Byte[] tag_data    = new Byte[tag_lengths.Length*32];

          Result = iso18000_6_c_read_epc_gen2(c_get_handle(), 0, ref numberOfIDs, tagtypes, tag_lengths, tag_data);
          Result_ext = c_get_extended_status_information();

          if (Result == 0)
          {
              int tag_offset = 0;
              Byte[] _uii = new Byte[100];
              int _uii_len = 0;
              // The array is sized to the reported tag count, so an inventory that finds no tags
              // returns an empty array with status 0.
              _uiis = new string[numberOfIDs];

              for (int i = 0; i < numberOfIDs; i++)
              {
                  // Bit 0 of a record's first byte marks an encoded UII. The UII bytes start two
                  // bytes into the record and run for the record length minus 2.
                  if((tag_data[tag_offset] & 0x01) != 0)
                  {
                      // UII is in encoded format.
                      Result = c_uii_decode(0, 1, tag_data, tag_offset + 2, tag_lengths[i] - 2, _uii, ref _uii_len);
                      if (Result == 0)
                      {
                          _uiis[i] = System.Text.Encoding.UTF8.GetString(_uii, 0, _uii_len);
                      }
                      else break;  // a UII that fails to decode ends the round with its status
                  }
                  else
                  {
                      // UII is not in encoded format. Show as HEX.
                      _uiis[i] = "HEX <" + BitConverter.ToString(tag_data, tag_offset + 2, tag_lengths[i] - 2) + ">";
                  }
                  // Moves to the next record by the full record length, including the two leading
                  // bytes. With lengths {14, 12}, the first UII spans bytes 2 to 13 and the second
                  // record starts at 14.
                  tag_offset += tag_lengths[i];
              }
          }

          return Result;
      }

      /// <summary>
      /// Same inventory and parsing as Reader_Iso18000_Identify, with each string followed by "
      /// //// " and that tag's RSSI to one decimal place.
      /// </summary>
      public int Reader_Iso18000_Identify_Rssi(ref string[] _uiis)
      {
          Byte numberOfIDs = 0;
          Byte[] tagtypes = new Byte[50];
          Byte[] tag_lengths = new Byte[tagtypes.Length];
          Byte[] tag_data = new Byte[tag_lengths.Length * 32];
          float[] rssi_values = new float[tagtypes.Length];

          Result = iso18000_6_c_read_epc_rssi_gen2(c_get_handle(), 0, ref numberOfIDs, tagtypes, tag_lengths, tag_data, rssi_values);
          Result_ext = c_get_extended_status_information();

          if (Result == 0)
          {
              int tag_offset = 0;
              Byte[] _uii = new Byte[100];
              int _uii_len = 0;
              _uiis = new string[numberOfIDs];

              for (int i = 0; i < numberOfIDs; i++)
              {
                  if ((tag_data[tag_offset] & 0x01) != 0)
                  {
                      // UII is in encoded format.
                      Result = c_uii_decode(0, 1, tag_data, tag_offset + 2, tag_lengths[i] - 2, _uii, ref _uii_len);
                      if (Result == 0)
                      {
                          // The "0.0" format rounds to one decimal using the current culture's
                          // separator; an RSSI of -61.74 gives " //// -61.7".
                          _uiis[i] = System.Text.Encoding.UTF8.GetString(_uii, 0, _uii_len) + String.Format(" //// {0:0.0}", rssi_values[i]);
                      }
                      else break;  // a UII that fails to decode ends the round with its status
                  }
                  else
                  {
                      // UII is not in encoded format. Show as HEX.
                      _uiis[i] = "HEX <" + BitConverter.ToString(tag_data, tag_offset + 2, tag_lengths[i] - 2) + ">" + String.Format(" //// {0:0.0}", rssi_values[i]);
                  }
                  tag_offset += tag_lengths[i];
              }
          }

          return Result;
      }

      /// <summary>
      /// Read-modify-write of bit 0x01 that leaves the other bits unchanged and writes only when
      /// the bit actually changes. For example, a value of 0x09 with _enabled false becomes 0x08,
      /// while 0x08 with _enabled false causes no write.
      /// </summary>
      public void Reader_Enable_PC_EPC(bool _enabled)
      {
          Byte param = c_get_EPC_extended_parameter();

          if (_enabled == true)
          {
              if((param & 0x01) == 0)
              {
                  param |= 0x01;
                  c_set_EPC_extended_parameter(param);
              }
          }
          else
          {
              if ((param & 0x01) != 0)
              {
                  param &= 0xFE;
                  c_set_EPC_extended_parameter(param);
              }
          }
      }
      /// <summary>
      /// Same pattern as Reader_Enable_PC_EPC for bit 0x08, using mask 0xF7 to clear it. For
      /// example, 0x09 with _enabled false becomes 0x01, and 0x09 with _enabled true causes no
      /// write.
      /// </summary>
      public void Reader_SetFilterAFI_Enabled(bool _enabled)
      {
          Byte param = c_get_EPC_extended_parameter();

          if (_enabled == true)
          {
              if ((param & 0x08) == 0)
              {
                  param |= 0x08;
                  c_set_EPC_extended_parameter(param);
              }
          }
          else
          {
              if ((param & 0x08) != 0)
              {
                  param &= 0xF7;
                  c_set_EPC_extended_parameter(param);
              }
          }
      }
      /// <summary>
      /// Passes the mask to the driver and discards the returned status.
      /// </summary>
      public void Reader_SetAFI(Byte _afi)
      {
          c_set_AFI_mask(_afi);
      }
      /// <summary>
      /// The AFI value comes back through _afi, and the return value is the driver's status byte.
      /// </summary>
      public Byte Reader_GetAFI(ref Byte _afi)
      {
          return c_get_AFI_mask(ref _afi);
      }
      /// <summary>
      /// Converts the string to bytes, encodes them into a 64-byte buffer and returns only the
      /// first bytes the driver reports through _decodedLength. It returns null when the driver's
      /// status is nonzero. The List is used only to slice the buffer.
      /// </summary>
      public Byte [] UII_encode(string _string)
      {
          Byte[] _encoded = new Byte[64];
          int _decodedLength = 0;
          Byte[] _utf8 = microsensys.DevTools.Converter.ASCII.ToByteArray(_string);

          if(c_uii_encode(0, 1, _utf8, 0, _utf8.Length, _encoded, ref _decodedLength) == 0)
          {
              List<Byte> returnList = new List<Byte>();
              returnList.AddRange(_encoded);
              return returnList.GetRange(0, _decodedLength).ToArray();
          }
          return null;
      }
      #endregion
      #region SPECIFIC-FUNCTIONS

    
      #endregion  
      #region FUNCTIONS


      // Iso 18000 6a/b/c +++++++++++++++++++++++++++++++++++++
      public int ISO18000_ReadWords(Byte [] epc, Byte[] data, UInt16 _bank, UInt16 _address, UInt16 _length)
      {
          // Refreshes Port_Handle and then checks Port_Initialized, returning 0xFF if that flag is
          // 0. It makes up to ten attempts, stops at the first status 0, and returns the status of
          // the last attempt; Result_ext is refreshed after every attempt. The ushort bank,
          // address and length widen to uint for the call.
          int i = 0;
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Initialized == 0) return 0xFF;

          while(i < 10)
          {
              if (epc != null)
              {
                  // The EPC count is taken from the array length; Convert.ToByte throws
                  // OverflowException for arrays longer than 255 bytes.
                  Result = iso18000_6_c_read_words(Port_Handle, 0, 0, _bank, _address, _length,
                                                   epc, Convert.ToByte(epc.GetLength(0)), data);
              }
              else
              {
                  // With no EPC, a null array and a count of 0 are passed.
                  Result = iso18000_6_c_read_words(Port_Handle, 0, 0, _bank, _address, _length,
                                                   epc, 0, data);
              }
              Result_ext = c_get_extended_status_information();

              if (Result == 0) { break; }
              ++i;
          }

          return Result;
      }

      /// <summary>
      /// Same retry pattern as ISO18000_ReadWords; data supplies the words to write, and the bank,
      /// address and length are passed as uint unchanged.
      /// </summary>
      public int ISO18000_WriteWords(Byte[] epc, Byte[] data, UInt32 _bank, UInt32 _address, UInt32 _length)
      {
          int i = 0;
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Initialized == 0) return 0xFF;

          while (i < 10)
          {
              if (epc != null)
              {
                  Result = iso18000_6_c_write_words(Port_Handle, 0, 0, _bank, _address, _length,
                                                    epc, Convert.ToByte(epc.GetLength(0)), data);
              }
              else
              {
                  Result = iso18000_6_c_write_words(Port_Handle, 0, 0, _bank, _address, _length,
                                                    epc, 0, data);
              }
              Result_ext = c_get_extended_status_information();

              if (Result == 0) { break; }
              ++i;
          }

          return Result;
      }


      /// <summary>
      /// Same retry pattern as ISO18000_ReadWords, with _password passed as the access password
      /// before the read buffer.
      /// </summary>
      public int ISO18000_ReadWords_Secure(Byte[] epc, Byte[] data, UInt16 _bank, UInt16 _address, UInt16 _length, Byte[] _password)
      {
          int i = 0;
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Initialized == 0) return 0xFF;

          while (i < 10)
          {
              if (epc != null)
              {
                  Result = iso18000_6_c_read_words_secure(Port_Handle, 0, 0, _bank, _address, _length,
                                                          epc, Convert.ToByte(epc.GetLength(0)), _password, data);
              }
              else
              {
                  Result = iso18000_6_c_read_words_secure(Port_Handle, 0, 0, _bank, _address, _length,
                                                          epc, 0, _password, data);
              }
              Result_ext = c_get_extended_status_information();

              if (Result == 0) { break; }
              ++i;
          }

          return Result;
      }

      /// <summary>
      /// Same retry pattern as ISO18000_WriteWords, with _password passed as the access password
      /// before the data to write.
      /// </summary>
      public int ISO18000_WriteWords_Secure(Byte[] epc, Byte[] data, UInt32 _bank, UInt32 _address, UInt32 _length, Byte[] _password)
      {
          int i = 0;
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Initialized == 0) return 0xFF;

          while (i < 10)
          {
              if (epc != null)
              {
                  Result = iso18000_6_c_write_words_secure(Port_Handle, 0, 0, _bank, _address, _length,
                                                           epc, Convert.ToByte(epc.GetLength(0)), _password, data);
              }
              else
              {
                  Result = iso18000_6_c_write_words_secure(Port_Handle, 0, 0, _bank, _address, _length,
                                                           epc, 0, _password, data);
              }
              Result_ext = c_get_extended_status_information();

              if (Result == 0) { break; }
              ++i;
          }

          return Result;
      }

      /// <summary>
      /// Writes a new PC and EPC to the tag selected by old_epc, retrying up to ten times like the
      /// word methods. The length of new_epc is read on both branches, so new_epc must not be null
      /// and must hold at most 255 bytes.
      /// </summary>
      public int ISO18000_WriteEPC(Byte[] old_epc, Byte[] new_pc, Byte[] new_epc, Byte[] _password)
      {
          int i = 0;
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Initialized == 0) return 0xFF;

          while (i < 10)
          {
              if (old_epc != null)
              {
                  Result = iso18000_6_c_write_epc_gen2(Port_Handle, 0, 0,
                                                       old_epc, Convert.ToByte(old_epc.GetLength(0)),
                                                       new_pc, new_epc, Convert.ToByte(new_epc.GetLength(0)), _password);
              }
              else
              {
                  Result = iso18000_6_c_write_epc_gen2(Port_Handle, 0, 0,
                                                       old_epc, 0,
                                                       new_pc, new_epc, Convert.ToByte(new_epc.GetLength(0)), _password);
              }
              Result_ext = c_get_extended_status_information();

              if (Result == 0) { break; }
              ++i;
          }

          return Result;
      }

      /// <summary>
      /// Sends _payload unchanged as the lock payload, using the same ten-attempt loop and the same
      /// null-EPC handling as the word methods.
      /// </summary>
      public int ISO18000_lock(Byte[] epc, UInt32 _payload)
      {
          int i = 0;
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Initialized == 0) return 0xFF;

          while (i < 10)
          {
              if (epc != null)
              {
                  Result = iso18000_6_c_lock(Port_Handle, 0, 0, _payload, epc, Convert.ToByte(epc.GetLength(0)));
              }
              else
              {
                  Result = iso18000_6_c_lock(Port_Handle, 0, 0, _payload, epc, 0);
              }
              Result_ext = c_get_extended_status_information();

              if (Result == 0) { break; }
              ++i;
          }

          return Result;
      }
      /// <summary>
      /// Same as ISO18000_lock, with _password passed as the access password after the EPC.
      /// </summary>
      public int ISO18000_lock_secure(Byte[] epc, UInt32 _payload, Byte[] _password)
      {
          int i = 0;
          Port_Handle = c_get_port_state(Port_Handle);
          if (Port_Initialized == 0) return 0xFF;

          while (i < 10)
          {
              if (epc != null)
              {
                  Result = iso18000_6_c_lock_secure(Port_Handle, 0, 0, _payload, epc, Convert.ToByte(epc.GetLength(0)), _password);
              }
              else
              {
                  Result = iso18000_6_c_lock_secure(Port_Handle, 0, 0, _payload, epc, 0, _password);
              }
              Result_ext = c_get_extended_status_information();

              if (Result == 0) { break; }
              ++i;
          }

          return Result;
      }
      #endregion          
      #region CLASS-CONSTRUCTOR

      /// <summary>
      /// Only copied into DriverName; the DllImport attributes name the library with their own
      /// literals.
      /// </summary>
      private const String DLL_NAME = "IIDDRV30_PRO.DLL";
      public Boolean Lock;
      /// <summary>
      /// 1 after a successful initialization or a nonzero handle from c_get_port_state, 0
      /// otherwise; most reader methods return 0xFF while it is 0.
      /// </summary>
      public int Port_Initialized;
      /// <summary>
      /// 1 only while the last reader-ID read made by Reader_GetState or Reader_OpenInterface
      /// returned status 0.
      /// </summary>
      public int Reader_Connected;
      public int Reader_Id;
      /// <summary>
      /// Status of the most recent driver call made by any method, starting at 0xFF before the
      /// first call.
      /// </summary>
      public Byte Result;
      public Byte Result_ext;
      public Byte ByteParam;
      public int Address;
      /// <summary>
      /// Sent with PortType to c_set_port_type only when Reader_OpenInterface runs, so later
      /// changes need another open.
      /// </summary>
      public String PortName = "COM2:";
      /// <summary>
      /// Loop counter shared by Reader_Identify's loops.
      /// </summary>
      private int i;
      /// <summary>
      /// Zero means no port. It is replaced by each c_get_port_state result and by c_get_handle
      /// after initialization.
      /// </summary>
      private UIntPtr Port_Handle;
      public Byte PortType;
      public int DriverSystemMask;
      public int DriverTimeOut;
      public String DriverName;
      /// <summary>
      /// Byte 0 holds the UID length, and bytes 1 onward hold the UID, leaving room for up to 32
      /// UID bytes.
      /// </summary>
      public Byte[] Identifier = new Byte[33];
      private Byte[] Dummy_Array = new Byte[32];
      /// <summary>
      /// Receives UIDs from c_identify and data from Reader_ReadData, and it is shared across
      /// calls, so each read overwrites the previous contents.
      /// </summary>
      public Byte[] Read_Array = new Byte[2304 - 1];
      /// <summary>
      /// Source of the bytes that Reader_WriteData sends; it is also overwritten by the transponder
      /// parameters fetched in Reader_Identify.
      /// </summary>
      public Byte[] Write_Array = new Byte[2304 - 1];

      /// <summary>
      /// Start address and byte count used by Reader_ReadBytes and Reader_WriteBytes; Length is cut
      /// to a byte when passed.
      /// </summary>
      public int From;
      public int Length;
      public int Version_Main_Driver_Engine;
      public int Version_Sub_Driver_Engine;
      public int TagType;
      public int TagSystem;
      public int TagMaxLength;
      public int TagxTraParam;

      /// <summary>
      /// Sent to c_set_interface_type and c_set_protocol_type only inside Reader_OpenInterface.
      /// </summary>
      public int InterfaceType;
      public int ProtocolType;

      /// <summary>
      /// Sets the initial state and loads the driver's current system mask and timeout into the
      /// public fields, so Driver_SetParameters preserves them unless a caller changes them.
      /// InterfaceType 868 and ProtocolType 4 are passed to the driver unchanged on open.
      /// </summary>
      public RFIDClass()
      {
          Port_Initialized = 0;         /* Port not open */
          Reader_Connected = 0;         /* Reader not connected */
          Reader_Id = 0;              /* Unknown HF-ID */
          Result = 0xFF;              /* Fatal error */
          ByteParam = 0;
          Address = 0;
          i = 0;
          Port_Handle = UIntPtr.Zero;
          PortType = 0;               /* Serial Port */
          InterfaceType = 868;
          ProtocolType = 4;


          DriverName = DLL_NAME;
          DriverSystemMask = c_get_system_mask();
          DriverTimeOut = c_get_timeout();

          // The version numbers stay 0 until Reader_OpenInterface queries the driver.
          Version_Main_Driver_Engine = 0;
          Version_Sub_Driver_Engine = 0;
      } /* Name: RFIDClass */
      #endregion
  }
}
