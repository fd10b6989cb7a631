namespace SSPComs
{
    /// <summary>
    /// The command that sspComs sends: the same command as DLLComs.SSPCommand under this namespace.
    /// </summary>
    public class SSPCommand : DLLComs.SSPCommand
    {
        public SSPCommand()
        {
        }

        public SSPCommand(DLLComs.SSPCommand cmd) : base(cmd)
        {
        }
    }
}
