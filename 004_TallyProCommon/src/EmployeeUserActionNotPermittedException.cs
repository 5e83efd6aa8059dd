/*
 * Exception type with only a parameterless constructor, so it adds no message or data of its own.
 */
using System;

namespace TallyProCommon
{
    public class EmployeeUserActionNotPermittedException : Exception
    {
        public EmployeeUserActionNotPermittedException()
        {
        }
    }
}
