// Part of the sign-in service stand-in (see Program.cs): the data file of its users and their companies.
using System;
using System.Collections.Generic;
using System.IO;
using Newtonsoft.Json;

namespace SignInService
{
    internal class SignInData
    {
        public List<SignInUser> Users = new List<SignInUser>();

        public static SignInData Load(string fileName)
        {
            return JsonConvert.DeserializeObject<SignInData>(File.ReadAllText(fileName));
        }

        public void Save(string fileName)
        {
            File.WriteAllText(fileName, JsonConvert.SerializeObject(this, Formatting.Indented));
        }

        public SignInUser Find(string email)
        {
            return Users.Find(u => string.Equals(u.Email, email, StringComparison.OrdinalIgnoreCase));
        }

        public static SignInData Demo()
        {
            var user = new SignInUser { Email = "demo@example.com", Password = "demo" };
            user.Companies.Add(new SignInCompany { Name = "Demo Company One", RealmId = "9130350000000001", AccessToken = "demo-access-token-1", AccessSecret = "demo-access-secret-1" });
            user.Companies.Add(new SignInCompany { Name = "Demo Company Two", RealmId = "9130350000000002", AccessToken = "demo-access-token-2", AccessSecret = "demo-access-secret-2" });
            var data = new SignInData();
            data.Users.Add(user);
            return data;
        }
    }

    internal class SignInUser
    {
        public string Email;
        public string Password;
        public List<SignInCompany> Companies = new List<SignInCompany>();
    }

    internal class SignInCompany
    {
        public string Name;
        public string RealmId;
        public string AccessToken;
        public string AccessSecret;
    }
}
