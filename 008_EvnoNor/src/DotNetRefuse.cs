/*
 * Forces .NET garbage collection in two passes around a wait for finalizers, so objects those
 * finalizers release are reclaimed by the second pass; m_Collecting makes a call made while a pass
 * runs return without collecting.
 */
using System;

namespace EvnoNor
{
	public class DotNetRefuse : Refuse
	{
        private bool m_Collecting;
		public DotNetRefuse()
		{}

		public void Collect()
		{
            if (!m_Collecting)
            {
                m_Collecting = true;
                GC.Collect();
                GC.WaitForPendingFinalizers();
                GC.Collect();
                m_Collecting = false;
            }
		}

		void Refuse.CollectAllGenerations()
		{
            if (!m_Collecting)
            {
                m_Collecting = true;
                int iMaxGenerations = GC.MaxGeneration;
                // Passing the oldest generation number collects every generation.
                GC.Collect(iMaxGenerations);
                GC.WaitForPendingFinalizers();
                GC.Collect(iMaxGenerations);
                m_Collecting = false;
            }
		}

	}
}
