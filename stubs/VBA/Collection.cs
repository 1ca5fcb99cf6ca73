// Stand-in for the VB6 runtime's VBA.Collection, which no package registry serves: a list whose
// items are numbered from 1, as VBA's are, with the members the project calls.
using System.Collections;

namespace VBA
{
    public class Collection
    {
        private readonly ArrayList items = new ArrayList();

        public void Add(object Item)
        {
            items.Add(Item);
        }

        public int Count()
        {
            return items.Count;
        }

        public object Item(int Index)
        {
            return items[Index - 1];
        }
    }
}
