/*
 * Tests RFIDClass against the native driver library, which each test feeds a simulated field of
 * tags through environment variables. Open writes the tag list to a temporary file, points
 * IIDDRV30_TAGS at it, configures the reader, applies the parameters and opens the port. The tests
 * then check result codes (0 for success, non-zero for errors, 0xFF with no open port) and output
 * buffers whose first byte holds the returned length. IIDDRV30_PORT, which the tests treat as the
 * port the driver will accept, is process-wide, so each test sets or clears it itself.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using SampleApp_iID_interface_prot.V4_VS2010;
using Xunit;

public class RFIDClassTests
{
    // A hex EPC tag (PC 3000, RSSI -42.5), an encoded-UII tag (PC 31 A2: "AB12", access password
    // 12345678), an ISO15693 tag at 13.56 MHz and an iID-L tag at 125 kHz.
    const string Tags =
        "868 1 3000E2000011223344556677 32 00000000 -42.5\n" +
        "868 1 31A2042C72 32 12345678 -61.0\n" +
        "1356 1 E004010012345678 64\n" +
        "125 2 0011223344 16\n";

    static readonly byte[] HexEpc = { 0xE2, 0x00, 0x00, 0x11, 0x22, 0x33, 0x44, 0x55, 0x66, 0x77 };

    /// <summary>
    /// Reads back the driver's extended EPC parameter byte so the filter switches can be checked
    /// bit by bit.
    /// </summary>
    [DllImport("libIIDDRV30_PRO.so")]
    static extern byte c_get_EPC_extended_parameter();

    static RFIDClass Open(int interfaceType)
    {
        // A new temporary file per call keeps each test's tag changes, such as writes, locks or a
        // new EPC, out of the other tests.
        string path = Path.GetTempFileName();
        File.WriteAllText(path, Tags);
        Environment.SetEnvironmentVariable("IIDDRV30_TAGS", path);
        // Clearing it lets the open on "USB:" succeed; a port value left in the process
        // environment by another test would otherwise still apply.
        Environment.SetEnvironmentVariable("IIDDRV30_PORT", null);
        RFIDClass reader = new RFIDClass();
        reader.PortName = "USB:";
        reader.PortType = 4;
        reader.InterfaceType = interfaceType;
        reader.DriverSystemMask = 0x0DFF;
        reader.DriverTimeOut = 100;
        // Driver_SetParameters must come before the open, and again after any mask change, for the
        // driver to use these values.
        reader.Driver_SetParameters();
        reader.Reader_OpenInterface();
        return reader;
    }

    [Fact]
    public void Calls_on_a_port_never_opened_return_0xFF()
    {
        Environment.SetEnvironmentVariable("IIDDRV30_PORT", "COM9:");
        RFIDClass reader = new RFIDClass();
        reader.PortName = "COM1:";
        reader.Reader_OpenInterface();
        // The environment names COM9 while the reader asks for COM1, so the open fails and the
        // flag stays 0.
        Assert.Equal(0, reader.Port_Initialized);
        Assert.Equal(0xFF, reader.Reader_ReadId());
        Assert.Equal(0xFF, reader.Reader_Identify());
        Assert.Equal(0xFF, reader.Reader_ReadBytes());
        // No command reaches the driver without an open port, so null EPCs and any bank or range
        // still give 0xFF.
        Assert.Equal(0xFF, reader.ISO18000_ReadWords(null, new byte[8], 3, 0, 4));
        Assert.Equal(0xFF, reader.ISO18000_WriteWords(null, new byte[4], 3, 0, 4));
        Assert.Equal(0xFF, reader.ISO18000_lock(null, 0));
    }

    [Fact]
    public void OpenInterface_and_GetState_set_Port_Initialized_and_Reader_Connected()
    {
        RFIDClass reader = Open(868);
        Assert.Equal(1, reader.Port_Initialized);
        Assert.Equal(1, reader.Reader_Connected);
        // The engine version comes back as main 0x10 and sub 0x50.
        Assert.Equal(0x10, reader.Version_Main_Driver_Engine);
        Assert.Equal(0x50, reader.Version_Sub_Driver_Engine);

        reader.Reader_GetState();
        Assert.Equal(1, reader.Port_Initialized);
        Assert.Equal(1, reader.Reader_Connected);

        // The port is lost: GetState clears Port_Initialized; reopening elsewhere fails.
        Environment.SetEnvironmentVariable("IIDDRV30_PORT", "COM3:");
        // Changing IIDDRV30_PORT after the open makes the driver treat the current port as lost.
        reader.Reader_GetState();
        Assert.Equal(0, reader.Port_Initialized);
        reader.Reader_OpenInterface();
        Assert.Equal(0, reader.Port_Initialized);

        reader.PortName = "COM3:";
        reader.Reader_OpenInterface();
        Assert.Equal(1, reader.Port_Initialized);
        reader.Reader_CloseInterface();
        Assert.Equal(0, reader.Port_Initialized);
    }

    [Fact]
    public void Identify_copies_the_UID_with_its_length_byte()
    {
        RFIDClass reader = Open(1356);
        Assert.Equal(0, reader.Reader_Identify());
        // Identifier[0] is the UID length (8), the eight UID bytes follow and the next byte stays
        // 0.
        Assert.Equal(new byte[] { 8, 0xE0, 0x04, 0x01, 0x00, 0x12, 0x34, 0x56, 0x78, 0 },
                     new ArraySegment<byte>(reader.Identifier, 0, 10));
        Assert.Equal("E0 04 01 00 12 34 56 78", reader.UIDText);
        Assert.Equal(64, reader.TagMaxLength);

        // A switched-off system no longer answers.
        reader.DriverSystemMask = 0x0DFE;
        reader.Driver_SetParameters();
        Assert.NotEqual(0, reader.Reader_Identify());
    }

    [Fact]
    public void ReadData_and_WriteData_use_the_page_and_Read_Array()
    {
        RFIDClass reader = Open(1356);
        Assert.Equal(0, reader.Reader_Identify());
        reader.Write_Array[0] = 0x41; reader.Write_Array[1] = 0x42; reader.Write_Array[2] = 0x43;
        Assert.Equal(0, reader.Reader_WriteData(2, 4, 3));

        Assert.Equal(0, reader.Reader_ReadData(2, 3, 5));
        // Bytes 3 to 7 of page 2 come back after the length byte 5: byte 3 is empty, bytes 4 to 6
        // hold the written 41 42 43, and byte 7 is empty.
        Assert.Equal(new byte[] { 5, 0, 0x41, 0x42, 0x43, 0 }, new ArraySegment<byte>(reader.Read_Array, 0, 6));

        // Page 3 (Reader_ReadBytes) is another page: the bytes are not there.
        reader.From = 4; reader.Length = 3;
        Assert.Equal(0, reader.Reader_ReadBytes());
        Assert.Equal(new byte[] { 3, 0, 0, 0 }, new ArraySegment<byte>(reader.Read_Array, 0, 4));

        // Past the tag's size: an error and an extended status.
        Assert.NotEqual(0, reader.Reader_ReadData(3, 60, 8));
        Assert.NotEqual(0, reader.Result_ext);
    }

    [Fact]
    public void Word_calls_reach_the_given_EPC_or_the_first_tag()
    {
        RFIDClass reader = Open(868);
        byte[] encodedEpc = { 0x04, 0x2C, 0x72 };
        // Arguments are EPC, data, bank, start and count; here CA FE goes to offset 2 of bank 3.
        Assert.Equal(0, reader.ISO18000_WriteWords(encodedEpc, new byte[] { 0xCA, 0xFE }, 3, 2, 2));

        byte[] data = new byte[8];
        Assert.Equal(0, reader.ISO18000_ReadWords(encodedEpc, data, 3, 0, 4));
        // Reading 4 from offset 0 returns the length byte 4 and then 00 00 CA FE, so the write
        // landed at offset 2.
        Assert.Equal(new byte[] { 4, 0, 0, 0xCA, 0xFE }, new ArraySegment<byte>(data, 0, 5));

        // Without an EPC the first tag answers: the write did not reach it.
        Assert.Equal(0, reader.ISO18000_ReadWords(null, data, 3, 0, 4));
        Assert.Equal(new byte[] { 4, 0, 0, 0, 0 }, new ArraySegment<byte>(data, 0, 5));

        // Bank 1 holds CRC, PC and EPC.
        Assert.Equal(0, reader.ISO18000_ReadWords(HexEpc, data, 1, 2, 4));
        // Starting at 2 skips the two CRC bytes, so the PC 30 00 and the first EPC bytes E2 00
        // come back.
        Assert.Equal(new byte[] { 4, 0x30, 0x00, 0xE2, 0x00 }, new ArraySegment<byte>(data, 0, 5));

        // The secure calls need the access password.
        byte[] password = { 0x12, 0x34, 0x56, 0x78 };
        // Offset 4 of bank 0 holds the access password, which reads back as 12 34 56 78.
        Assert.Equal(0, reader.ISO18000_ReadWords_Secure(encodedEpc, data, 0, 4, 4, password));
        Assert.Equal(new byte[] { 4, 0x12, 0x34, 0x56, 0x78 }, new ArraySegment<byte>(data, 0, 5));
        // A password other than the tag's 12345678 is refused.
        Assert.NotEqual(0, reader.ISO18000_WriteWords_Secure(encodedEpc, data, 3, 0, 2, new byte[4]));
    }

    [Fact]
    public void Lock_protects_a_bank_from_plain_writes_and_WriteEPC_renames_the_tag()
    {
        RFIDClass reader = Open(868);
        // User bank: mask pair 11-10 = 10, action pwd-write bit 1.
        Assert.Equal(0, reader.ISO18000_lock(HexEpc, 0x802));
        Assert.NotEqual(0, reader.ISO18000_WriteWords(HexEpc, new byte[] { 1, 2 }, 3, 0, 2));
        // The secure write, given the password the tag list holds for this tag, still goes
        // through.
        Assert.Equal(0, reader.ISO18000_WriteWords_Secure(HexEpc, new byte[] { 1, 2 }, 3, 0, 2, new byte[4]));

        // A tag with an access password takes a lock only with it.
        byte[] encodedEpc = { 0x04, 0x2C, 0x72 };
        Assert.NotEqual(0, reader.ISO18000_lock(encodedEpc, 0x802));
        Assert.Equal(0, reader.ISO18000_lock_secure(encodedEpc, 0x802, new byte[] { 0x12, 0x34, 0x56, 0x78 }));

        Assert.Equal(0, reader.ISO18000_WriteEPC(HexEpc, new byte[] { 0x20, 0x00 }, new byte[] { 0xAB, 0xCD, 0xEF, 0x01 }, new byte[4]));
        string[] uiis = null;
        // Passing null is allowed: the call supplies the array of identifiers.
        Assert.Equal(0, reader.Reader_Iso18000_Identify(ref uiis));
        Assert.Contains("HEX <AB-CD-EF-01>", uiis);
    }

    [Fact]
    public void Inventory_lists_decoded_and_HEX_entries_with_RSSI_suffix()
    {
        RFIDClass reader = Open(868);
        string[] uiis = new string[11];
        Assert.Equal(0, reader.Reader_Iso18000_Identify(ref uiis));
        // The 11-slot array comes back holding exactly two entries. A raw EPC is shown as dashed
        // hex inside "HEX <...>", and an encoded UII is shown as its decoded text.
        Assert.Equal(new[] { "HEX <E2-00-00-11-22-33-44-55-66-77>", "AB12" }, uiis);

        Assert.Equal(0, reader.Reader_Iso18000_Identify_Rssi(ref uiis));
        // The RSSI from the tag list follows each entry after " //// ".
        Assert.Equal(new[] { "HEX <E2-00-00-11-22-33-44-55-66-77> //// -42.5", "AB12 //// -61.0" }, uiis);
    }

    [Fact]
    public void UII_encode_returns_just_the_encoded_bytes()
    {
        RFIDClass reader = Open(868);
        Assert.Equal(new byte[] { 0x04, 0x2C, 0x72 }, reader.UII_encode("AB12"));
        // The result has only as many bytes as the encoding needs, 3 for "AB12" and 2 for "AB",
        // with no padding to the buffer size.
        Assert.Equal(new byte[] { 0x04, 0x20 }, reader.UII_encode("AB"));
    }

    [Fact]
    public void PC_EPC_and_AFI_filter_switches_change_only_their_bit()
    {
        RFIDClass reader = Open(868);
        reader.Reader_SetFilterAFI_Enabled(true);
        // The AFI filter owns bit 0x08 and PC_EPC owns bit 0x01; 0x08, 0x09, 0x01, 0x08 shows each
        // switch setting or clearing only its own bit.
        Assert.Equal(0x08, c_get_EPC_extended_parameter());
        reader.Reader_Enable_PC_EPC(true);
        Assert.Equal(0x09, c_get_EPC_extended_parameter());
        reader.Reader_SetFilterAFI_Enabled(false);
        Assert.Equal(0x01, c_get_EPC_extended_parameter());
        reader.Reader_SetFilterAFI_Enabled(true);
        reader.Reader_Enable_PC_EPC(false);
        Assert.Equal(0x08, c_get_EPC_extended_parameter());

        // With the filter on, only the encoded tag whose AFI matches answers.
        reader.Reader_SetAFI(0xA2);
        byte afi = 0;
        Assert.Equal(0, reader.Reader_GetAFI(ref afi));
        Assert.Equal(0xA2, afi);
        string[] uiis = null;
        Assert.Equal(0, reader.Reader_Iso18000_Identify(ref uiis));
        Assert.Equal(new[] { "AB12" }, uiis);
        reader.Reader_SetFilterAFI_Enabled(false);
    }
}
