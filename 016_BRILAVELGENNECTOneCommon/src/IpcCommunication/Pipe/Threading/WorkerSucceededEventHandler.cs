/*
 * Internal delegate taking and returning nothing, so handlers get no result data.
 */
namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe.Threading
{
    internal delegate void WorkerSucceededEventHandler();
}
