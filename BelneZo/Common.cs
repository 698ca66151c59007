/*
 * Keeps one static user name, empty until some code assigns it.
 */
namespace BelneZo
{
    class Common
    {
        public static string Username = string.Empty;
    }
}
