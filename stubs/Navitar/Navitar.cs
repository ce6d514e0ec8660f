// Stand-in for the Navitar USB controller library: a controller whose registers keep what is written.
using System.Collections.Generic;

namespace Navitar
{
    public class Controller
    {
        readonly Dictionary<int, int> registers = new Dictionary<int, int>();

        public void Write(int register, int value)
        {
            registers[register] = value;
        }

        public int Read(int register)
        {
            int value;
            return registers.TryGetValue(register, out value) ? value : 0;
        }
    }
}
