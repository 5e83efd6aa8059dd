/*
 * Declares one check of a plain password against a stored hash string.
 */
namespace fenmeVex
{
    public interface IPasswordHash
    {
        bool ValidatePassword(string password, string goodHash);
    }
}
