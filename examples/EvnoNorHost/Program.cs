// Plays the host's part: creates the clean-up classes of 002 and 008 and calls them through their interfaces.
using System;

class Program
{
    static void Main()
    {
        EvnoNor4.Refuse4 refuse4 = new EvnoNor4.DotNetRefuse4();
        EvnoNor.Refuse refuse = new EvnoNor.DotNetRefuse();
        Console.WriteLine("memory before: " + GC.GetTotalMemory(false));
        refuse4.Collect();
        refuse4.CollectAllGenerations();
        refuse.Collect();
        refuse.CollectAllGenerations();
        Console.WriteLine("memory after:  " + GC.GetTotalMemory(false));
    }
}
