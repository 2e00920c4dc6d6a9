/*
 * Exposes the file logging options that EcrireFichierLog reads on every write.
 */
namespace Ralsaro.Log
{
    public interface IFichierLog
    {
        ParametresFichierLog ParametresFichierLog { get; }
    }
}
