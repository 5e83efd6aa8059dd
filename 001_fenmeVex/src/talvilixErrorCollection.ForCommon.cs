// The further talvilixErrorCollection member TallyProCommon calls.
namespace fenmeVex
{
    public partial class talvilixErrorCollection
    {
        public void Add(talvilixErrorCollection errors)
        {
            Add(errors, false);
        }
    }
}
