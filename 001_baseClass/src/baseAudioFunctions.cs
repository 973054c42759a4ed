/*
 * Declares a public class that has no fields, properties or methods.
 */
namespace baseClass;

public class baseAudioFunctions
{

}
