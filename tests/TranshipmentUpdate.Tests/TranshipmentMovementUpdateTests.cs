using QuareVel.UC;
using Xunit;

namespace TranshipmentUpdate.Tests
{
    public class TranshipmentMovementUpdateTests
    {
        /// <summary>
        /// DuplicateRecord puts the movement's customs procedure codes and their processing codes
        /// under the new job number, as the rest of the movement, so that saving the copy does not
        /// write them under the original's job.
        /// </summary>
        [Fact]
        public void DuplicateRecordRenumbersTheCustomsProcedureAndProcessingCodes()
        {
            TranshipmentMovementUpdate objUpdate = new TranshipmentMovementUpdate("JOBOLD", Screens.CRNumber, Screens.UserID, "TNPUPD");
            HeaderCustomsProcedureCode objCode = new HeaderCustomsProcedureCode { JobNumber = "JOBOLD" };
            objCode.HeaderCustomsProcessingCodes.Add(new HeaderCustomsProcessingCode { JobNumber = "JOBOLD" });
            objUpdate.TranshipmentMovement.HeaderCustomsProcedureCodes.Add(objCode);

            TranshipmentMovement objCopy = objUpdate.DuplicateRecord("JOBNEW");

            Assert.Equal("JOBNEW", objCopy.HeaderCustomsProcedureCodes[0].JobNumber);
            Assert.Equal("JOBNEW", objCopy.HeaderCustomsProcedureCodes[0].HeaderCustomsProcessingCodes[0].JobNumber);
        }
    }
}
