/*
 * Implements the actions of a student-record form: checking the entered fields, loading and
 * clearing a record, submitting updates, reversing a record's match status with the registration
 * portal, and showing payments. A record is loaded by typing a number in the search box and
 * pressing Enter, which passes it to get_data. The update button refuses to go on unless
 * student_array has entries and student_id equals the search text. validation sorts missing fields
 * into essential and non-essential groups, and its code decides which confirmation is asked before
 * PrepareDataToUpdate runs. ClearAllFields resets the controls, the shared fields and the cached
 * lists, so a new search is needed before another update.
 */
using Bunifu.Framework.UI;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;
using NPOI.Util;
using OBDAREN.Classes;
using OBDAREN.Controller;
using OBDAREN.Modeller;
using System;
using System.Collections;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace OBDAREN
{
    using Newtonsoft.Json;    
    using PdfSharp;
    using PdfSharp.Drawing;
    using System.IO;
    using System.Net;    
    
    public partial class CompleteData2 : Form
    {
        /// <summary>
        /// Returns a code built from two flags: 0 when everything is filled, 1 when only essential
        /// fields are missing, 2 when only non-essential ones are, and 3 when both are. For
        /// example, an empty name with every other field filled sets only the essential flag and
        /// returns 1. Each missing field also shows its own error marker, so all problems appear at
        /// once instead of stopping at the first.
        /// </summary>
        public int validation()
        {
            int necessity_validation = 0;
            // Each flag only ever goes from 0 to 1, so any number of gaps in a group gives the
            // same result as one. The markers below are hidden first so that markers from an
            // earlier call go away once their field is filled.
            int not_necessity_validation = 0;
            //
            //  Essential information..
            //
            error_name.Visible = false;
            error_dep.Visible = false;
            error_study.Visible = false;
            error_phone.Visible = false;
            error_branch.Visible = false;
            error_exam.Visible = false;
            error_channel_name.Visible = false;
            error_gender.Visible = false;
            error_city.Visible = false;
            error_mother.Visible = false;
            error_address.Visible = false;
            error_nationality.Visible = false;
            error_dob.Visible = false;
            error_average.Visible = false;
            error_fail.Visible = false;
            error_acceptance_year.Visible = false;
            error_form_mo.Visible = false;
            error_acceptance_gate.Visible = false;
            // Text fields count as missing only when exactly empty; a value made of spaces passes.
            if (text_fullname.Text == "")
            {
                error_name.Visible = true;
                necessity_validation = 1;
            }
            if (text_exam_no.Text == "")
            {
                error_exam.Visible = true;
                necessity_validation = 1;
            }
            // A combo box with SelectedIndex -1, as ClearAllFields leaves it, counts as
            // unselected.
            if (combo_dep.SelectedIndex < 0)
            {
                error_dep.Visible = true;
                necessity_validation = 1;
            }
            if (combo_study_type.SelectedIndex < 0)
            {
                error_study.Visible = true;
                necessity_validation = 1;
            }
            if (combo_branch.SelectedIndex < 0)
            {
                error_branch.Visible = true;
                necessity_validation = 1;
            }
            if  (combo_channel_name.SelectedIndex < 0)
            {
                error_channel_name.Visible = true;
                necessity_validation = 1;
            }
            if (gender_comboBox.SelectedIndex < 0)
            {
                error_gender.Visible = true;
                necessity_validation = 1;
            }
            // The phone is optional: an empty box passes, and only a non-empty value that fails
            // IsValidPhone shows the marker, which counts as essential.
            if (text_phone.Text != "" && (!IsValidPhone(text_phone.Text)))
            {
                error_phone.Visible = true;
                necessity_validation = 1;
            }
            if (comboBox_acceptance_gate.SelectedIndex <0)
            {
                error_acceptance_gate.Visible = true;
                necessity_validation = 1;
            }
            //
            //  Not-Essential information..
            //
            if (comboBox_city.SelectedIndex <0)
            {
                error_city.Visible = true;
                not_necessity_validation = 1;
            }
            if (textBox_mother_name.Text == "")
            {
                error_mother.Visible = true;
                not_necessity_validation = 1;
            }
            if (textBox_address.Text == "")
            {
                error_address.Visible = true;
                not_necessity_validation = 1;
            }
            if (textBox_nationality.Text == "")
            {
                error_nationality.Visible = true;
                not_necessity_validation = 1;
            }
            if (text_dob.Text == "")
            {
                error_dob.Visible = true;
                not_necessity_validation = 1;
            }
            if (textBox_average.Text == "")
            {
                error_average.Visible = true;
                not_necessity_validation = 1;
            }
            if (textBox_fail_no.Text == "")
            {
                error_fail.Visible = true;
                not_necessity_validation = 1;
            }
            if (textBox_acceptance_year.Text == "")
            {
                error_acceptance_year.Visible = true;
                not_necessity_validation = 1;
            }
            if (textBox_form_number.Text == "")
            {
                error_form_mo.Visible = true;
                not_necessity_validation = 1;
            }
            //
            //  Validation..
            //

            if (not_necessity_validation == 0 && necessity_validation == 1) //  Necesseary information not exist
            {
                return 1;
            }
            else if (not_necessity_validation == 1 && necessity_validation == 0) // Not-Necesseary information not exist
            {
                return 2;
            }
            else if (not_necessity_validation == 1 && necessity_validation == 1) //  both Necesseary information and Not-Necesseary information not exist
            {
                return 3;
            }
            // Reached only when both flags are still 0.
            return 0;
        }
        /// <summary>
        /// Accepts four digits, optionally in parentheses, then three digits and then four, with an
        /// optional hyphen, dot or ● between groups and nothing before or after. For example
        /// 0770-123-4567 and 07701234567 match, while 770-123-4567 fails because its first group
        /// has only three digits.
        /// </summary>
        public bool IsValidPhone(string Phone)
        {
            try
            {
                if (string.IsNullOrEmpty(Phone))
                    return (false);
                Regex ValidPhoneRegex = new Regex(@"^\(?([0-9]{4})\)?[-.●]?([0-9]{3})[-.●]?([0-9]{4})$");
                return (ValidPhoneRegex.IsMatch(Phone));
            }
            catch (Exception)
            {
                // The catch only rethrows, so an exception from the regex reaches the caller
                // unchanged.
                throw;
            }
        }
        /// <summary>
        /// Looks up payments by the search box text, not by the argument; the argument is only
        /// tested for emptiness. bunifuFlatButton3_Click_2 passes the search box text, so both
        /// agree there. student_fees is cleared first, so an empty argument returns an empty list
        /// after the message and the caller opens nothing.
        /// </summary>
        public ArrayList get_payments(string student_idd)
        {
            student_fees.Clear();
            if (student_idd != "")
            {
                reciept_modeller GetPayments = new reciept_modeller();
                // The returned list replaces student_fees instead of filling the cleared one.
                student_fees = GetPayments.GetStudentPayment(text_search.Text);
            }
            else
            {
                MessageDialog.Show("يجب اختيار الطالب اولا");
            }
            return student_fees;
        }
        private void text_search_TextChanged(object sender, EventArgs e)
        {
        }
        private void text_search_KeyDown_1(object sender, KeyEventArgs e)
        {
            // Stale error markers from the previous record are hidden before the new record
            // loads.
            if (e.KeyValue==(int)Keys.Enter)
            {
                error_name.Visible = false;
                error_dep.Visible = false;
                error_study.Visible = false;
                error_phone.Visible = false;
                error_branch.Visible = false;
                error_exam.Visible = false;
                error_channel_name.Visible = false;
                error_gender.Visible = false;
                error_city.Visible = false;
                error_mother.Visible = false;
                error_address.Visible = false;
                error_nationality.Visible = false;
                error_dob.Visible = false;
                error_average.Visible = false;
                error_fail.Visible = false;
                error_acceptance_year.Visible = false;
                error_form_mo.Visible = false;
                error_acceptance_gate.Visible = false;
                // A number is loaded only on Enter; text_search_TextChanged does nothing, so
                // editing the box without Enter keeps the earlier record and student_id, which the
                // update button detects.
                get_data(text_search.Text);
            }
        }
        /// <summary>
        /// Returns the form to its starting state: window title restored, tracked changes reset,
        /// every input emptied, every marker hidden, and the shared fields and cached lists
        /// emptied. Afterwards student_id is empty and student_array has no entries, so the update
        /// button refuses until a number is loaded again.
        /// </summary>
        private void ClearAllFields()
        {
            Text = WindowTitle;
            changes.Reset();
            //
            //  text boxes..
            //
            text_search.Text = "";
            text_fullname.Text = "";
            text_exam_no.Text = "";
            text_phone.Text = "";
            textBox_mother_name.Text = "";
            textBox_address.Text = "";
            textBox_nationality.Text = "";
            text_dob.Text = "";
            SetGradYear("");
            textBox_average.Text = "";
            textBox_fail_no.Text = "";
            textBox_acceptance_year.Text = "";
            textBox_form_number.Text = "";
            richTextBox_notes.Text = "";
            //
            //  combo Boxes
            //
            comboBox_acceptance_gate.SelectedIndex = -1;
            // Setting SelectedIndex to -1 leaves each box unselected, which validation reports as
            // missing.
            combo_channel_name.SelectedIndex = -1;
            combo_branch.SelectedIndex = -1;
            combo_dep.SelectedIndex = -1;
            combo_study_type.SelectedIndex  = -1;
            gender_comboBox.SelectedIndex  = -1;
            comboBox_city.SelectedIndex  = -1;
            //
            // Bunifu Labels..
            //
            lab_student_id.Text = "";
            lab_activcation_status.Visible = false;
            lab_checking_status.Visible = false;
            //
            //  errors..
            //
            error_name.Visible = false;
            error_dep.Visible = false;
            error_study.Visible = false;
            error_phone.Visible = false;
            error_branch.Visible = false;
            error_exam.Visible = false;
            error_channel_name.Visible = false;
            error_gender.Visible = false;
            error_city.Visible = false;
            error_mother.Visible = false;
            error_address.Visible = false;
            error_nationality.Visible = false;
            error_dob.Visible = false;
            error_average.Visible = false;
            error_fail.Visible = false;
            error_acceptance_year.Visible = false;
            error_form_mo.Visible = false;
            error_acceptance_gate.Visible = false;
            //
            //  global
            //
            student_id = "";
            student_to_check = "";
            brn = "";
            channel_name = "";
            pre_stu_col = "";
            pre_stu_dep = "";
            stu_stype = "";
            gender = "";
            city = "";
            //
            //  arrays
            //
            student_array.Clear();
            channel_array.Clear();
            college_array.Clear();
            ActiveGate.Clear();
            // The lookup lists are emptied too, so college_combo_SelectedIndexChanged_1 finds no
            // departments in dep_array until it is filled again.
            dep_array.Clear();
            branches_array.Clear();
            city_array.Clear();
            student_to_update.Clear();
            student_fees.Clear();
        }

        /// <summary>
        /// Handles the update button: checks the loaded number, runs validation, asks for
        /// confirmation when fields are missing, then submits through PrepareDataToUpdate and
        /// reports its result. Trace: with only the address empty, validation returns 2, the
        /// non-essential question appears, and on Yes the record is submitted; a result of 2 then
        /// shows the success toast and clears the form.
        /// </summary>
        private void bunifuFlatButton1_Click_1(object sender, EventArgs e)
        {
            // Student numbers must be exactly 8 characters long and be the number get_data loaded
            // the form for; one typed afterwards without Enter, or one that no search found, is
            // not. Anything else stops before any data is prepared or sent.
            if (text_search.Text.Length != 8 || student_array.Count == 0 || text_search.Text != student_id)
            {
                MessageDialog.Show("رقم الطالب غير صحيح يرجى ادخال الرقم الصحيح");
                return;
            }
            // Validation and the Yes/No prompt come first: PrepareDataToUpdate submits the record
            // only when the form is valid or the user answers Yes. Its code only picks the
            // message below: 1 means the portal took the record but the local save failed, 2 means
            // saved on the portal and locally, and 3 means the portal refused and portalReason
            // holds its reply. Any other value gets the generic error.
            int val_status = validation();
            int update_result = val_status == 0 ? PrepareDataToUpdate() : 0;
            // By this point update_result already holds the submission result, since the
            // conditional above called PrepareDataToUpdate only for a fully valid form.
            if (val_status == 0)
            {
                //
                //  Update the data..
                //
                if (update_result == 2)//  Update Locally and  Portal
                {
                    Toast.Success("تمت العملية بنجاح");
                    // Clearing and focusing the search box readies the next lookup; ClearAllFields
                    // then resets everything else.
                    text_search.Text = "";
                    text_search.Focus();
                    ClearAllFields();
                    return;
                }
                else if (update_result == 1)  //  Update Portal Only
                {
                    MessageDialog.Show("تم تحديث معلومات الطالب في سيرفر التسجيل فقط");
                    ClearAllFields();
                    return;
                }
                else if (update_result == 3)
                {
                    // The form is not cleared when the portal refuses, so the user can correct the
                    // fields and try again.
                    MessageDialog.Show("لم ترفع البيانات على نظام التسجيل" + Environment.NewLine + portalReason, "رد موقع الجامعة", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }
                MessageDialog.Show("حدثت مشكلة, يرجى اعادة المحاولة مرة اخرى");
                return;
            }
            // Status 3, with both kinds of field missing, gets the question about the basic fields.
            if (val_status == 1 || val_status == 3)
            {
                var result = MessageDialog.Show("هناك معلومات اساسية مفقودة, هل تريد الاستمرار؟", "!!! انتباه", MessageBoxButtons.YesNo);
                if (result == DialogResult.Yes)
                {
                    // Submission is the same call as for a valid form; the essential and
                    // non-essential branches differ only in the wording of the question and of the
                    // success toast.
                    update_result = PrepareDataToUpdate();
                    if (update_result == 1)  //  Update Portal Only
                    {
                        MessageDialog.Show("تم تحديث معلومات الطالب في سيرفر التسجيل فقط");
                        ClearAllFields();
                        return;
                    }
                    else if (update_result == 2)  // Update Locally and  Portal
                    {
                        Toast.Success("تم تحديث و رفع معلومات الطالب بنجاح");
                        ClearAllFields();
                        text_search.Text = "";
                        text_search.Focus();
                        return;
                    }
                    else if (update_result == 3)
                    {
                        MessageDialog.Show("لم ترفع البيانات على نظام التسجيل" + Environment.NewLine + portalReason, "رد موقع الجامعة", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        return;
                    }
                    MessageDialog.Show("حدثت مشكلة, يرجى اعادة المحاولة مرة اخرى");
                    return;
                }
                else if (result == DialogResult.No)
                {
                    Toast.Warning("تم الغاء العملية");
                    return;
                }
            }
            else if (val_status == 2)
            {
                // Reached only with status 2, where every essential field is present.
                var result = MessageDialog.Show("هناك معلومات غير اساسية مفقودة, هل تريد الاستمرار؟", "!!! انتباه", MessageBoxButtons.YesNo);
                if (result == DialogResult.Yes)
                {
                    update_result = PrepareDataToUpdate();
                    if (update_result == 1)  //  Update Portal Only
                    {
                        MessageDialog.Show("تم تحديث معلومات الطالب في سيرفر التسجيل فقط");
                        ClearAllFields();
                        return;
                    }
                    else if (update_result == 2)  //  Update Locally and  Portal
                    {
                        Toast.Success("تم تحديث و رفع معلومات الطالب بنجاح");
                        ClearAllFields();
                        return;
                    }
                    else if (update_result == 3)
                    {
                        MessageDialog.Show("لم ترفع البيانات على نظام التسجيل" + Environment.NewLine + portalReason, "رد موقع الجامعة", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        return;
                    }
                    MessageDialog.Show("حدثت مشكلة, يرجى اعادة المحاولة مرة اخرى");
                    return;
                }
                else if (result == DialogResult.No)
                {
                    Toast.Warning("تم الغاء العملية");
                    return;
                }
            }
        }

        /// <summary>
        /// Reverses a student's match status. The portal is first asked, by a GET on the student
        /// number, whether the record was removed there; only when its deleted value reads True is
        /// a note collected and the local match cleared through FullChecking.uncheck_student.
        /// Unlike the update button, it uses whatever is in the search box, with no check against
        /// the loaded student_id.
        /// </summary>
        private void bunifuFlatButton2_Click_1(object sender, EventArgs e)
        {
            student_to_check = (text_search.Text);
            if (student_to_check != "")
            {
                var result = MessageDialog.Show("هل انت متاكد بان معلومات الطالب غير مطابقة؟ : ", "!!! انتباه", MessageBoxButtons.YesNo);
                if (result == DialogResult.Yes)
                {
                    // These ServicePointManager settings are process-wide, so later web requests
                    // anywhere in the program also use TLS 1.2.
                    ServicePointManager.Expect100Continue = true;
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;
                    // The student number is appended to the portal URL as a path segment, and the
                    // key travels in the X-Api-Key header.
                    WebRequest webRequest = WebRequest.Create(AppConfig.PortalApiUrl + "/" + text_search.Text);
                    webRequest.Method = "GET";
                    webRequest.Headers["X-Api-Key"] = AppConfig.PortalApiKey;
                    ((HttpWebRequest)webRequest).Accept = "application/json";

                    try
                    {
                        // GetResponse throws a WebException for error status codes and network
                        // failures; these, like JSON parse errors, land in the catch below and are
                        // described by PortalApi.Explain.
                        HttpWebResponse httpWebResponse = (HttpWebResponse)webRequest.GetResponse();
                        string stringResult = null;

                        using (System.IO.Stream stream = httpWebResponse.GetResponseStream())
                        {
                            StreamReader streamReader = new StreamReader(stream);
                            stringResult = streamReader.ReadToEnd();
                            Console.WriteLine("stringResultTest : " + stringResult);
                            streamReader.Close();
                            // The reply is parsed dynamically and its deleted value read as a
                            // string; any other value, or none, is treated as a refusal and the
                            // raw reply goes to PortalApi.Describe.
                            dynamic checkdata = JsonConvert.DeserializeObject(stringResult);
                            string response = checkdata.deleted;
                            Console.WriteLine("response : " + response);
                            if (response == "True")
                            {
                                FullChecking checkk = new FullChecking();
                                cheching_note notee = new cheching_note();
                                // The note dialog is modal, so its text is read only after the
                                // user closes it; an empty note ends the action silently with
                                // nothing sent.
                                notee.ShowDialog();
                                string checking_note = notee.RichTextBox1.Text;
                                if (checking_note != "")
                                {
                                    var updateChecking = checkk.uncheck_student(student_to_check, user_id, checking_note);
                                    // A result of 1 means success; any other value shows the
                                    // generic error and leaves the form as it is.
                                    if (updateChecking == 1)
                                    {
                                        Toast.Success("تم الغاء التطابق بنجاح");
                                        // get_data reloads the number and ClearAllFields then
                                        // empties the form, so the user ends with a blank form.
                                        get_data(text_search.Text);
                                        ClearAllFields();
                                    }
                                    else
                                    {
                                        MessageDialog.Show("حدثت مشكلة, يرجى المحاولة مرة اخرى");
                                    }
                                }
                            }
                            else
                            {
                                MessageDialog.Show("لم يتم تحديث القيد" + Environment.NewLine + PortalApi.Describe(stringResult), "رد موقع الجامعة", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageDialog.Show(PortalApi.Explain(ex));
                    }
                }
            }
            else
            {
                Toast.Warning("يجب اختيار الطالب اولا");
            }
        }

        /// <summary>
        /// Shows payment details for the number in the search box; the local student_id hides the
        /// field of the same name, so the field is untouched. An empty box gets the message from
        /// get_payments and, with no payments returned, no window opens.
        /// </summary>
        private void bunifuFlatButton3_Click_2(object sender, EventArgs e)
        {
            string student_id = text_search.Text;
            student_fees = get_payments(student_id);
            if (student_fees.Count > 0)
            {
                PaymentDetailsForm paymentDetailsForm = new PaymentDetailsForm(student_fees);
                paymentDetailsForm.ShowDialog();
            }
        }
        /// <summary>
        /// Rebuilds the department list for the chosen college: combo_dep is emptied, then each
        /// dep_array entry whose col_dep_id equals the college's Value as text is added as a
        /// Text/Value pair. Items are anonymous objects read back through dynamic, so code reading
        /// them must use the Text and Value names. The college's Value is read from SelectedItem,
        /// so a college must be selected; with dep_array empty, as after ClearAllFields, the list
        /// stays empty.
        /// </summary>
        private void college_combo_SelectedIndexChanged_1(object sender, EventArgs e)
        {
            combo_dep.Items.Clear();
            string college_id = ((dynamic)college_combo.SelectedItem).Value.ToString();
            for (int j = 0; j < dep_array.Count; j++)
            {
                if (((dep_modeller)dep_array[j]).col_dep_id == college_id)
                {
                    combo_dep.Items.Add(new
                    {
                        Text = ((dep_modeller)dep_array[j]).dep_name,
                        Value = ((dep_modeller)dep_array[j]).id
                    });
                }
            }
        }

        /// <summary>
        /// Focus starts in the search box, since work begins by typing a number and pressing Enter.
        /// </summary>
        private void CompleteData2_Load(object sender, EventArgs e)
        {
            text_search.Focus();
        }

        /// <summary>
        /// Disposes the designer's components container only when called from Dispose rather than a
        /// finalizer, then lets the base Form release its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
