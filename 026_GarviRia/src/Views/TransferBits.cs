/*
 * Bundles an hCamera value, a frame descriptor and two byte arrays into one object; the
 * constructor stores the array references themselves, not copies.
 */
namespace GarviRia.Views
{
    public class TransferBits
    {
        /// <summary>
        /// Leaves every field at its default: zero for hCamera and null for the rest.
        /// </summary>
        public TransferBits()
        { }

        public TransferBits(int hCamera, PixeLINK.FrameDescriptor frameDesc, byte[] bits, byte[] FormattedBuf)
        {
            this.hCamera = hCamera;
            this.frameDesc = frameDesc;
            this.bits = bits;
            this.FormattedBuf = FormattedBuf;
        }

        public int hCamera;
        public PixeLINK.FrameDescriptor frameDesc;
        public byte[] bits;
        public byte[] FormattedBuf;
    }
}
