/*
 * Collects the student registration form into a tasgeel_modeller record, serializes it to JSON
 * with any payments for the searched student merged in, and sends it to the portal. The local
 * update runs only after the portal accepts the record. The result code is 2 when both steps
 * succeed, 1 when the local update does not return 1, and 3 when the portal rejects the record,
 * with the portal's message left in portalReason.
 */
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using OBDAREN.Classes;
using OBDAREN.Modeller;
using OBDAREN.Modeller.connectionClasses;
using Newtonsoft.Json;
using System.Net.NetworkInformation;

namespace OBDAREN
{
#pragma warning disable 

    public partial class CompleteData2 : Form
    {

        public int PrepareDataToUpdate()
        {
            int response = 0;

            ArrayList dataArray = new ArrayList();
            dataArray.Clear();

            tasgeel_modeller dataObj = new tasgeel_modeller();

            // The gate combo stores its display text via GetItemText; the combos below are read
            // through dynamic Text and Value members, and an empty selection gives "".
            dataObj.acceptance_gate = comboBox_acceptance_gate.SelectedItem != null ? comboBox_acceptance_gate.GetItemText(comboBox_acceptance_gate.SelectedItem) : "";

            dataObj.acceptance_channel_id = (combo_channel_name.SelectedItem != null) ? ((dynamic)combo_channel_name.SelectedItem).Value?.ToString() ?? "" : "";
            dataObj.acceptance_channel_name = (combo_channel_name.SelectedItem != null) ? ((dynamic)combo_channel_name.SelectedItem).Text?.ToString() ?? "" : "";
            dataObj.branch = (combo_branch.SelectedItem != null) ? ((dynamic)combo_branch.SelectedItem).Text?.ToString() ?? "" : "";
            dataObj.branch_id = (combo_branch.SelectedItem != null) ? ((dynamic)combo_branch.SelectedItem).Value?.ToString() ?? "" : "";
            dataObj.college_id = (college_combo.SelectedItem != null) ? ((dynamic)college_combo.SelectedItem).Value?.ToString() ?? "" : "";
            dataObj.college_name = (college_combo.SelectedItem != null) ? ((dynamic)college_combo.SelectedItem).Text?.ToString() ?? "" : "";
            dataObj.department_id = (combo_dep.SelectedItem != null) ? ((dynamic)combo_dep.SelectedItem).Value?.ToString() ?? "" : "";
            dataObj.department_name = (combo_dep.SelectedItem != null) ? ((dynamic)combo_dep.SelectedItem).Text?.ToString() ?? "" : "";
            dataObj.study_type = (combo_study_type.SelectedItem != null) ? ((dynamic)combo_study_type.SelectedItem).Value?.ToString() ?? "" : "";
            dataObj.gender = (gender_comboBox.SelectedItem != null) ? ((dynamic)gender_comboBox.SelectedItem).Text?.ToString() ?? "" : "";

            dataObj.exam_no = text_exam_no.Text ?? "";
            dataObj.full_name = text_fullname.Text ?? "";
            dataObj.phone = text_phone.Text ?? "";
            dataObj.mother_name = textBox_mother_name.Text ?? "";
            dataObj.address = textBox_address.Text ?? "";
            dataObj.nationality = textBox_nationality.Text ?? "";
            dataObj.dob = text_dob.Text ?? "";
            dataObj.school_gra_year = CommitGradYear();
            dataObj.school_average = textBox_average.Text ?? "";
            dataObj.no_failing_years = textBox_fail_no.Text ?? "";
            dataObj.acceptance_year = textBox_acceptance_year.Text ?? "";
            dataObj.form_number = textBox_form_number.Text ?? "";
            dataObj.notes = richTextBox_notes.Text ?? "";
            dataObj.checker_id = user_id;
            dataObj.key = AppConfig.PortalApiKey;
            dataObj.student_id = student_id;

            // The city stores the item's Value rather than its Text, and "" when nothing is
            // selected.
            if (comboBox_city.SelectedIndex > -1 && comboBox_city.SelectedItem != null)
                dataObj.city = ((dynamic)comboBox_city.SelectedItem).Value?.ToString() ?? "";
            else
                dataObj.city = "";

            dataArray.Add(dataObj);

            if(dataArray.Count > 0)
            {
                response = 1;

                string student_key = "";
                string student_json = JsonConvert.SerializeObject(dataObj);
                // The student_fees field is overwritten here, keyed by the same search text that
                // UpdateStudent uses below.
                student_fees = get_payments(text_search.Text);

                string full_student_json = student_json;

                // With no payments, the plain object JSON is sent unchanged.
                if (student_fees.Count > 0)
                {
                    student_key = JsonConvert.SerializeObject(student_fees);
                    // Drops the object's closing brace so a payments member can be appended. For
                    // example, {"a":"1"} becomes {"a":"1","payments":[...] }.
                    student_json = student_json.Remove(student_json.Length - 1);
                    student_json += ",\"payments\":";
                    full_student_json = student_json + student_key + " }";
                }

                string portal_error;
                // The portal is called first, so a portal failure skips the local update entirely.
                if (PortalApi.SendStudent(full_student_json, out portal_error))
                {
                    // Only a return value of exactly 1 from UpdateStudent counts as success.
                    if (dataObj.UpdateStudent(text_search.Text, dataArray) == 1)
                    {
                        response = 2;
                    }
                    else
                    {
                        response = 1;
                    }
                }
                else
                {
                    // The portal's error text is kept in a form field so the caller can show why
                    // the upload failed.
                    response = 3;
                    portalReason = portal_error;
                }
            }

            return response;
        }
    }
}
