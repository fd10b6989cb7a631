/*
 * Holds five user details as plain strings; each property reads and writes its own private field
 * with no checks, and the type is marked serializable so a whole instance can be stored or sent.
 */
namespace UserID
{
	[System.Serializable]
	public class CollectUserID
	{
  
	  public string Name {
	   get { return mName; }
	   set { mName = value; }
	  }
      
	  public string Number {
	   get { return mNumber; }
	   set { mNumber = value; }
	  }
      
	  public string Company {
	   get { return mCompany; }
	   set { mCompany = value; }
	  }
      
	 	public string Email {
	   get { return mEmail; }
	   set { mEmail = value; }
	  }
      
	  /// <summary>
	  /// The commence date is kept as free text, so no date format is enforced or parsed here.
	  /// </summary>
	  public string CommenceDate {
	   get { return mCommenceDate; }
	   set { mCommenceDate = value; }
	  }  
      
      private string mName;	  
	  private string mNumber;
	  private string mCompany;
	  private string mEmail;
      private string mCommenceDate;
	}
}
