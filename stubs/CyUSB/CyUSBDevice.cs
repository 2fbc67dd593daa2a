// Stand-in for Cypress's CyUSB.dll (CyUSB.CyUSBDevice, a device on the Cypress USB driver). 019's
// BxUsbDeviceBXT48.SetupUsbDevice takes one as a parameter and calls none of its members, so the
// stand-in is the bare type.
namespace CyUSB
{
    public class CyUSBDevice
    {
    }
}
