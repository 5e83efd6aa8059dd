/*
 * Contract for a current user, exposing only its number.
 */
namespace fenmeVex.Abstractions.App
{
    public interface ICslAppUser
    {
        int Number { get; set; }
    }
}
