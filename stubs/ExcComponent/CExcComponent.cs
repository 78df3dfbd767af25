// Stand-in for ExcComponent, a C++ component that can't be built here: only the members that
// 011 TestExcComponentVB calls. TestException throws, as the component does, what a native C++
// exception becomes when it reaches .NET code: an SEHException.
using System.Runtime.InteropServices;

namespace ExcComponent
{
    public class CExcComponent
    {
        public void TestException()
        {
            throw new SEHException();
        }
    }
}
