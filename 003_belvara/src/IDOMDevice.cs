/*
 * Read-only identity contract for a device: string id, type byte, serial, CPU and object
 * identifier bytes, name and enabled flag.
 */
namespace belvara
{
    public interface IDOMDevice
    {
        string Id { get; }
        byte DeviceType { get; }
        byte[] SerialNo { get; }
        byte[] CPUID { get; }
        byte[] ObjectID { get; }
        string Name { get; }
        bool IsEnabled { get; }
    }
}
