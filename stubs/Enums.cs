// Stand-in for the reader vendor's enumerations that the two windows import
// (microsensys.Iid3000 for the V4 window, microsensys.RFIDInterfaceDLL for SampleCode).
// Values follow the driver's port, interface and protocol numbers and RFIDClass.DriverRFIDSystems.

namespace microsensys.Iid3000
{
    public enum PortTypes { Serial = 0, CF_or_SD = 1, Bluetooth_SPP = 2, USB = 4 }

    public enum InterfaceTypes { Interface_125kHz = 125, Interface_1356MHz = 1356, Interface_868MHz = 868 }

    public enum ProtocolTypes { Protocol_Transparent = 0, Protocol_iID_interface_prot_V4 = 4, Protocol_LEGiC = 5, Protocol_CAEN_C5 = 6 }

    public enum iIDSystemMask
    {
        ISO15693_BIT_MASK = 0x1, iIDL_BIT_MASK = 0x2, iIDD_BIT_MASK = 0x4, iIDG_BIT_MASK = 0x8,
        ARIO_BIT_MASK = 0x10, ICODEUID_BIT_MASK = 0x20, LEGIC_BIT_MASK = 0x40,
        ISO14443A_BIT_MASK = 0x100, ISO14443B_BIT_MASK = 0x200, LegicFS_BIT_MASK = 0x40000000
    }
}

namespace microsensys.RFIDInterfaceDLL
{
    public enum PortTypeEnum { Serial_Port = 0, CF_Port = 1, BLUESPP_Port = 2, USB_Port = 4 }

    public enum ProtocolTypeEnum { Protocol_3000 = 0, Protocol_V4 = 4, Protocol_V4LEGIC = 5, Protocol_CAEN = 6 }

    public enum DRVSysMask
    {
        ISO15693_En = 0x1, iIDL_En = 0x2, iIDD_En = 0x4, iIDG_En = 0x8,
        ARIO_En = 0x10, iCodeUID_En = 0x20, LEGIC_En = 0x40,
        ISO14443A_En = 0x100, ISO14443B_En = 0x200, LEGIC_FS_En = 0x40000000
    }
}
