// Own definition (missing from the tree): the kinds of fix WelnetixResolver shows and posts by name.
namespace TallyProCommon.Classes.BusinessLogic.QUARIZO
{
    public enum WelnetixFixType
    {
        NewEmployee, Hours, Manager, EmploymentType, Job
    }
}
