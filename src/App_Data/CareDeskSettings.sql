-- CareDesk settings, one row per hospital code.
CREATE TABLE IF NOT EXISTS caredesk_settings (
    multi_hospital_code varchar(20) PRIMARY KEY,
    med_hist_head varchar(100) NOT NULL,
    past_med_hist_head varchar(100) NOT NULL,
    pain_scale varchar(1) NOT NULL,
    show_significant_data boolean NOT NULL,
    block_assessment_edit boolean NOT NULL,
    show_op_result boolean NOT NULL
);
