namespace QuareVel.TranshipmentMovementUpdate.My
{
    /// <summary>
    /// The user the editor's error handlers ask about (My.User of Visual Basic).
    /// </summary>
    internal static class MyProject
    {
        private static readonly Microsoft.VisualBasic.ApplicationServices.User mobjUser = new Microsoft.VisualBasic.ApplicationServices.User();

        internal static Microsoft.VisualBasic.ApplicationServices.User User
        {
            get { return mobjUser; }
        }
    }
}
