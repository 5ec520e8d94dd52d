/*
 * Gives each demo screen its own repository contract type. A class is tied to a screen by the
 * interface it declares, and the only members it must supply are those that IControllerRepository
 * brings in.
 */
using Milerel.Web.Controllers.Core;

namespace Milerel.Web.Repositories.TestGenerated.Interfaces
{
    // Contracts of the demo screens whose repositories add nothing to IControllerRepository.
    public interface IDemoFileUploadRepository : IControllerRepository { }
    public interface IDemoCheckBoxRepository : IControllerRepository { }
    public interface IDemoComboBoxCascadeRepository : IControllerRepository { }
    public interface IDemoComboBoxRepository : IControllerRepository { }
    public interface IDemoForHrAndBrRepository : IControllerRepository { }
    public interface IDemoHyperlinkRepository : IControllerRepository { }
    public interface IDemoImageRepository : IControllerRepository { }
    public interface IDemoView01Repository : IControllerRepository { }
}
